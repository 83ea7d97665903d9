<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_AccConfigrations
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_AccConfigrations))
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.ddl_Branch = New System.Windows.Forms.ComboBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.GB_ServerInfo = New System.Windows.Forms.GroupBox()
        Me.RB_WinAuth = New System.Windows.Forms.RadioButton()
        Me.RB_SqlAuth = New System.Windows.Forms.RadioButton()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Panel20 = New System.Windows.Forms.Panel()
        Me.Panel19 = New System.Windows.Forms.Panel()
        Me.Txt_PasswordSql = New System.Windows.Forms.TextBox()
        Me.Txt_UserName = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.ddl_DatabaseName = New System.Windows.Forms.ComboBox()
        Me.ddl_ServerName = New System.Windows.Forms.ComboBox()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.ddl_DiscountAcc = New System.Windows.Forms.ComboBox()
        Me.ddl_TaxAcc = New System.Windows.Forms.ComboBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.ddl_PaymentTypeNo = New System.Windows.Forms.ComboBox()
        Me.ddl_ReciptTypeNo = New System.Windows.Forms.ComboBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.ddl_PurchRetAcc = New System.Windows.Forms.ComboBox()
        Me.ddl_PurchRetTypeNo = New System.Windows.Forms.ComboBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.ddl_SupplierAcc = New System.Windows.Forms.ComboBox()
        Me.ddl_PurchAcc = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.ddl_PurchTypeNo = New System.Windows.Forms.ComboBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.ddl_SalesRetAcc = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.ddl_SalesRetTypeNo = New System.Windows.Forms.ComboBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.ddl_BoxAcc = New System.Windows.Forms.ComboBox()
        Me.ddl_CustomerAcc = New System.Windows.Forms.ComboBox()
        Me.ddl_SalesAcc = New System.Windows.Forms.ComboBox()
        Me.ddl_SalesTypeNo = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.Btn_Add = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel3 = New System.Windows.Forms.ToolStripLabel()
        Me.Btn_Delete = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.Btn_Connect = New System.Windows.Forms.ToolStripButton()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Btn_CloseSol = New System.Windows.Forms.Button()
        Me.GroupBox3.SuspendLayout()
        Me.GB_ServerInfo.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lbl_Error
        '
        resources.ApplyResources(Me.lbl_Error, "lbl_Error")
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.ddl_Branch)
        Me.GroupBox3.Controls.Add(Me.Label21)
        Me.GroupBox3.Controls.Add(Me.GB_ServerInfo)
        Me.GroupBox3.Controls.Add(Me.GroupBox7)
        Me.GroupBox3.Controls.Add(Me.GroupBox6)
        Me.GroupBox3.Controls.Add(Me.GroupBox5)
        Me.GroupBox3.Controls.Add(Me.GroupBox2)
        Me.GroupBox3.Controls.Add(Me.GroupBox4)
        Me.GroupBox3.Controls.Add(Me.GroupBox1)
        Me.GroupBox3.Controls.Add(Me.ToolStrip1)
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'ddl_Branch
        '
        resources.ApplyResources(Me.ddl_Branch, "ddl_Branch")
        Me.ddl_Branch.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.ddl_Branch.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.ddl_Branch.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.ddl_Branch.FormattingEnabled = True
        Me.ddl_Branch.Name = "ddl_Branch"
        '
        'Label21
        '
        resources.ApplyResources(Me.Label21, "Label21")
        Me.Label21.BackColor = System.Drawing.Color.Transparent
        Me.Label21.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label21.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label21.Name = "Label21"
        '
        'GB_ServerInfo
        '
        Me.GB_ServerInfo.Controls.Add(Me.RB_WinAuth)
        Me.GB_ServerInfo.Controls.Add(Me.RB_SqlAuth)
        Me.GB_ServerInfo.Controls.Add(Me.Label19)
        Me.GB_ServerInfo.Controls.Add(Me.Label20)
        Me.GB_ServerInfo.Controls.Add(Me.Panel20)
        Me.GB_ServerInfo.Controls.Add(Me.Panel19)
        Me.GB_ServerInfo.Controls.Add(Me.Txt_PasswordSql)
        Me.GB_ServerInfo.Controls.Add(Me.Txt_UserName)
        Me.GB_ServerInfo.Controls.Add(Me.Label17)
        Me.GB_ServerInfo.Controls.Add(Me.Label18)
        Me.GB_ServerInfo.Controls.Add(Me.ddl_DatabaseName)
        Me.GB_ServerInfo.Controls.Add(Me.ddl_ServerName)
        resources.ApplyResources(Me.GB_ServerInfo, "GB_ServerInfo")
        Me.GB_ServerInfo.ForeColor = System.Drawing.Color.Maroon
        Me.GB_ServerInfo.Name = "GB_ServerInfo"
        Me.GB_ServerInfo.TabStop = False
        '
        'RB_WinAuth
        '
        resources.ApplyResources(Me.RB_WinAuth, "RB_WinAuth")
        Me.RB_WinAuth.ForeColor = System.Drawing.Color.Black
        Me.RB_WinAuth.Name = "RB_WinAuth"
        Me.RB_WinAuth.UseVisualStyleBackColor = True
        '
        'RB_SqlAuth
        '
        resources.ApplyResources(Me.RB_SqlAuth, "RB_SqlAuth")
        Me.RB_SqlAuth.Checked = True
        Me.RB_SqlAuth.ForeColor = System.Drawing.Color.Black
        Me.RB_SqlAuth.Name = "RB_SqlAuth"
        Me.RB_SqlAuth.TabStop = True
        Me.RB_SqlAuth.UseVisualStyleBackColor = True
        '
        'Label19
        '
        resources.ApplyResources(Me.Label19, "Label19")
        Me.Label19.BackColor = System.Drawing.Color.Transparent
        Me.Label19.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label19.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label19.Name = "Label19"
        '
        'Label20
        '
        resources.ApplyResources(Me.Label20, "Label20")
        Me.Label20.BackColor = System.Drawing.Color.Transparent
        Me.Label20.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label20.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label20.Name = "Label20"
        '
        'Panel20
        '
        resources.ApplyResources(Me.Panel20, "Panel20")
        Me.Panel20.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Panel20.Name = "Panel20"
        '
        'Panel19
        '
        resources.ApplyResources(Me.Panel19, "Panel19")
        Me.Panel19.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Panel19.Name = "Panel19"
        '
        'Txt_PasswordSql
        '
        resources.ApplyResources(Me.Txt_PasswordSql, "Txt_PasswordSql")
        Me.Txt_PasswordSql.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.Txt_PasswordSql.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Txt_PasswordSql.Name = "Txt_PasswordSql"
        '
        'Txt_UserName
        '
        resources.ApplyResources(Me.Txt_UserName, "Txt_UserName")
        Me.Txt_UserName.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.Txt_UserName.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Txt_UserName.Name = "Txt_UserName"
        '
        'Label17
        '
        resources.ApplyResources(Me.Label17, "Label17")
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.Label17.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label17.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label17.Name = "Label17"
        '
        'Label18
        '
        resources.ApplyResources(Me.Label18, "Label18")
        Me.Label18.BackColor = System.Drawing.Color.Transparent
        Me.Label18.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label18.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label18.Name = "Label18"
        '
        'ddl_DatabaseName
        '
        resources.ApplyResources(Me.ddl_DatabaseName, "ddl_DatabaseName")
        Me.ddl_DatabaseName.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.ddl_DatabaseName.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.ddl_DatabaseName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.ddl_DatabaseName.FormattingEnabled = True
        Me.ddl_DatabaseName.Name = "ddl_DatabaseName"
        '
        'ddl_ServerName
        '
        resources.ApplyResources(Me.ddl_ServerName, "ddl_ServerName")
        Me.ddl_ServerName.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.ddl_ServerName.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.ddl_ServerName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.ddl_ServerName.FormattingEnabled = True
        Me.ddl_ServerName.Name = "ddl_ServerName"
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.Label14)
        Me.GroupBox7.Controls.Add(Me.Label13)
        Me.GroupBox7.Controls.Add(Me.ddl_DiscountAcc)
        Me.GroupBox7.Controls.Add(Me.ddl_TaxAcc)
        resources.ApplyResources(Me.GroupBox7, "GroupBox7")
        Me.GroupBox7.ForeColor = System.Drawing.Color.Maroon
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.TabStop = False
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label14.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label14.Name = "Label14"
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label13.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label13.Name = "Label13"
        '
        'ddl_DiscountAcc
        '
        resources.ApplyResources(Me.ddl_DiscountAcc, "ddl_DiscountAcc")
        Me.ddl_DiscountAcc.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.ddl_DiscountAcc.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.ddl_DiscountAcc.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.ddl_DiscountAcc.FormattingEnabled = True
        Me.ddl_DiscountAcc.Name = "ddl_DiscountAcc"
        '
        'ddl_TaxAcc
        '
        resources.ApplyResources(Me.ddl_TaxAcc, "ddl_TaxAcc")
        Me.ddl_TaxAcc.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.ddl_TaxAcc.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.ddl_TaxAcc.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.ddl_TaxAcc.FormattingEnabled = True
        Me.ddl_TaxAcc.Name = "ddl_TaxAcc"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.Label16)
        Me.GroupBox6.Controls.Add(Me.Label15)
        Me.GroupBox6.Controls.Add(Me.ddl_PaymentTypeNo)
        Me.GroupBox6.Controls.Add(Me.ddl_ReciptTypeNo)
        resources.ApplyResources(Me.GroupBox6, "GroupBox6")
        Me.GroupBox6.ForeColor = System.Drawing.Color.Maroon
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.TabStop = False
        '
        'Label16
        '
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.Label16.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label16.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label16.Name = "Label16"
        '
        'Label15
        '
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label15.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label15.Name = "Label15"
        '
        'ddl_PaymentTypeNo
        '
        resources.ApplyResources(Me.ddl_PaymentTypeNo, "ddl_PaymentTypeNo")
        Me.ddl_PaymentTypeNo.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.ddl_PaymentTypeNo.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.ddl_PaymentTypeNo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.ddl_PaymentTypeNo.FormattingEnabled = True
        Me.ddl_PaymentTypeNo.Name = "ddl_PaymentTypeNo"
        '
        'ddl_ReciptTypeNo
        '
        resources.ApplyResources(Me.ddl_ReciptTypeNo, "ddl_ReciptTypeNo")
        Me.ddl_ReciptTypeNo.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.ddl_ReciptTypeNo.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.ddl_ReciptTypeNo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.ddl_ReciptTypeNo.FormattingEnabled = True
        Me.ddl_ReciptTypeNo.Name = "ddl_ReciptTypeNo"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Label10)
        Me.GroupBox5.Controls.Add(Me.Label12)
        Me.GroupBox5.Controls.Add(Me.ddl_PurchRetAcc)
        Me.GroupBox5.Controls.Add(Me.ddl_PurchRetTypeNo)
        resources.ApplyResources(Me.GroupBox5, "GroupBox5")
        Me.GroupBox5.ForeColor = System.Drawing.Color.Maroon
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.TabStop = False
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label10.Name = "Label10"
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label12.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label12.Name = "Label12"
        '
        'ddl_PurchRetAcc
        '
        resources.ApplyResources(Me.ddl_PurchRetAcc, "ddl_PurchRetAcc")
        Me.ddl_PurchRetAcc.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.ddl_PurchRetAcc.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.ddl_PurchRetAcc.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.ddl_PurchRetAcc.FormattingEnabled = True
        Me.ddl_PurchRetAcc.Name = "ddl_PurchRetAcc"
        '
        'ddl_PurchRetTypeNo
        '
        resources.ApplyResources(Me.ddl_PurchRetTypeNo, "ddl_PurchRetTypeNo")
        Me.ddl_PurchRetTypeNo.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.ddl_PurchRetTypeNo.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.ddl_PurchRetTypeNo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.ddl_PurchRetTypeNo.FormattingEnabled = True
        Me.ddl_PurchRetTypeNo.Name = "ddl_PurchRetTypeNo"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.ddl_SupplierAcc)
        Me.GroupBox2.Controls.Add(Me.ddl_PurchAcc)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Controls.Add(Me.ddl_PurchTypeNo)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.ForeColor = System.Drawing.Color.Maroon
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label5.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label5.Name = "Label5"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label7.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label7.Name = "Label7"
        '
        'ddl_SupplierAcc
        '
        resources.ApplyResources(Me.ddl_SupplierAcc, "ddl_SupplierAcc")
        Me.ddl_SupplierAcc.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.ddl_SupplierAcc.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.ddl_SupplierAcc.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.ddl_SupplierAcc.FormattingEnabled = True
        Me.ddl_SupplierAcc.Name = "ddl_SupplierAcc"
        '
        'ddl_PurchAcc
        '
        resources.ApplyResources(Me.ddl_PurchAcc, "ddl_PurchAcc")
        Me.ddl_PurchAcc.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.ddl_PurchAcc.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.ddl_PurchAcc.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.ddl_PurchAcc.FormattingEnabled = True
        Me.ddl_PurchAcc.Name = "ddl_PurchAcc"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label8.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label8.Name = "Label8"
        '
        'ddl_PurchTypeNo
        '
        resources.ApplyResources(Me.ddl_PurchTypeNo, "ddl_PurchTypeNo")
        Me.ddl_PurchTypeNo.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.ddl_PurchTypeNo.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.ddl_PurchTypeNo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.ddl_PurchTypeNo.FormattingEnabled = True
        Me.ddl_PurchTypeNo.Name = "ddl_PurchTypeNo"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.ddl_SalesRetAcc)
        Me.GroupBox4.Controls.Add(Me.Label9)
        Me.GroupBox4.Controls.Add(Me.Label11)
        Me.GroupBox4.Controls.Add(Me.ddl_SalesRetTypeNo)
        resources.ApplyResources(Me.GroupBox4, "GroupBox4")
        Me.GroupBox4.ForeColor = System.Drawing.Color.Maroon
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.TabStop = False
        '
        'ddl_SalesRetAcc
        '
        resources.ApplyResources(Me.ddl_SalesRetAcc, "ddl_SalesRetAcc")
        Me.ddl_SalesRetAcc.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.ddl_SalesRetAcc.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.ddl_SalesRetAcc.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.ddl_SalesRetAcc.FormattingEnabled = True
        Me.ddl_SalesRetAcc.Name = "ddl_SalesRetAcc"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label9.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label9.Name = "Label9"
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label11.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label11.Name = "Label11"
        '
        'ddl_SalesRetTypeNo
        '
        resources.ApplyResources(Me.ddl_SalesRetTypeNo, "ddl_SalesRetTypeNo")
        Me.ddl_SalesRetTypeNo.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.ddl_SalesRetTypeNo.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.ddl_SalesRetTypeNo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.ddl_SalesRetTypeNo.FormattingEnabled = True
        Me.ddl_SalesRetTypeNo.Name = "ddl_SalesRetTypeNo"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.ddl_BoxAcc)
        Me.GroupBox1.Controls.Add(Me.ddl_CustomerAcc)
        Me.GroupBox1.Controls.Add(Me.ddl_SalesAcc)
        Me.GroupBox1.Controls.Add(Me.ddl_SalesTypeNo)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Label6)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.ForeColor = System.Drawing.Color.Maroon
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'ddl_BoxAcc
        '
        resources.ApplyResources(Me.ddl_BoxAcc, "ddl_BoxAcc")
        Me.ddl_BoxAcc.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.ddl_BoxAcc.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.ddl_BoxAcc.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.ddl_BoxAcc.FormattingEnabled = True
        Me.ddl_BoxAcc.Name = "ddl_BoxAcc"
        '
        'ddl_CustomerAcc
        '
        resources.ApplyResources(Me.ddl_CustomerAcc, "ddl_CustomerAcc")
        Me.ddl_CustomerAcc.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.ddl_CustomerAcc.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.ddl_CustomerAcc.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.ddl_CustomerAcc.FormattingEnabled = True
        Me.ddl_CustomerAcc.Name = "ddl_CustomerAcc"
        '
        'ddl_SalesAcc
        '
        resources.ApplyResources(Me.ddl_SalesAcc, "ddl_SalesAcc")
        Me.ddl_SalesAcc.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.ddl_SalesAcc.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.ddl_SalesAcc.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.ddl_SalesAcc.FormattingEnabled = True
        Me.ddl_SalesAcc.Name = "ddl_SalesAcc"
        '
        'ddl_SalesTypeNo
        '
        resources.ApplyResources(Me.ddl_SalesTypeNo, "ddl_SalesTypeNo")
        Me.ddl_SalesTypeNo.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.ddl_SalesTypeNo.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.ddl_SalesTypeNo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.ddl_SalesTypeNo.FormattingEnabled = True
        Me.ddl_SalesTypeNo.Name = "ddl_SalesTypeNo"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label2.Name = "Label2"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label3.Name = "Label3"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label1.Name = "Label1"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label6.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label6.Name = "Label6"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.SystemColors.ButtonHighlight
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Btn_Add, Me.ToolStripLabel3, Me.Btn_Delete, Me.ToolStripLabel2, Me.ToolStripButton1, Me.ToolStripLabel1, Me.Btn_Connect})
        Me.ToolStrip1.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'Btn_Add
        '
        resources.ApplyResources(Me.Btn_Add, "Btn_Add")
        Me.Btn_Add.Image = Global.PointOfSale_System.My.Resources.Resources.add
        Me.Btn_Add.Name = "Btn_Add"
        '
        'ToolStripLabel3
        '
        resources.ApplyResources(Me.ToolStripLabel3, "ToolStripLabel3")
        Me.ToolStripLabel3.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.ToolStripLabel3.Name = "ToolStripLabel3"
        '
        'Btn_Delete
        '
        resources.ApplyResources(Me.Btn_Delete, "Btn_Delete")
        Me.Btn_Delete.Image = Global.PointOfSale_System.My.Resources.Resources.delete
        Me.Btn_Delete.Name = "Btn_Delete"
        '
        'ToolStripLabel2
        '
        resources.ApplyResources(Me.ToolStripLabel2, "ToolStripLabel2")
        Me.ToolStripLabel2.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        '
        'ToolStripButton1
        '
        resources.ApplyResources(Me.ToolStripButton1, "ToolStripButton1")
        Me.ToolStripButton1.Image = Global.PointOfSale_System.My.Resources.Resources.refresh
        Me.ToolStripButton1.Name = "ToolStripButton1"
        '
        'ToolStripLabel1
        '
        resources.ApplyResources(Me.ToolStripLabel1, "ToolStripLabel1")
        Me.ToolStripLabel1.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        '
        'Btn_Connect
        '
        resources.ApplyResources(Me.Btn_Connect, "Btn_Connect")
        Me.Btn_Connect.Image = Global.PointOfSale_System.My.Resources.Resources.edit
        Me.Btn_Connect.Name = "Btn_Connect"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Indigo
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.ForeColor = System.Drawing.SystemColors.Window
        Me.Label4.Name = "Label4"
        '
        'Btn_CloseSol
        '
        resources.ApplyResources(Me.Btn_CloseSol, "Btn_CloseSol")
        Me.Btn_CloseSol.AutoEllipsis = True
        Me.Btn_CloseSol.BackColor = System.Drawing.Color.White
        Me.Btn_CloseSol.BackgroundImage = Global.PointOfSale_System.My.Resources.Resources.closetest
        Me.Btn_CloseSol.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.Btn_CloseSol.FlatAppearance.BorderSize = 0
        Me.Btn_CloseSol.ForeColor = System.Drawing.SystemColors.Window
        Me.Btn_CloseSol.Name = "Btn_CloseSol"
        Me.Btn_CloseSol.UseVisualStyleBackColor = False
        '
        'Frm_AccConfigrations
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.Btn_CloseSol)
        Me.Controls.Add(Me.Label4)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "Frm_AccConfigrations"
        Me.Controls.SetChildIndex(Me.Label4, 0)
        Me.Controls.SetChildIndex(Me.lbl_Error, 0)
        Me.Controls.SetChildIndex(Me.Btn_CloseSol, 0)
        Me.Controls.SetChildIndex(Me.GroupBox3, 0)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GB_ServerInfo.ResumeLayout(False)
        Me.GB_ServerInfo.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.GroupBox6.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents Label4 As Label
    Public WithEvents Btn_CloseSol As Button
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents Btn_Add As ToolStripButton
    Friend WithEvents ToolStripLabel1 As ToolStripLabel
    Friend WithEvents Btn_Delete As ToolStripButton
    Friend WithEvents ToolStripLabel3 As ToolStripLabel
    Friend WithEvents Btn_Connect As ToolStripButton
    Friend WithEvents ToolStripLabel2 As ToolStripLabel
    Friend WithEvents ToolStripButton1 As ToolStripButton
    Friend WithEvents GroupBox7 As GroupBox
    Friend WithEvents GroupBox6 As GroupBox
    Friend WithEvents GroupBox5 As GroupBox
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents Label14 As Label
    Friend WithEvents Label13 As Label
    Friend WithEvents Label16 As Label
    Friend WithEvents Label15 As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents Label12 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents Label11 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents ddl_SalesTypeNo As ComboBox
    Friend WithEvents ddl_PurchTypeNo As ComboBox
    Friend WithEvents ddl_ReciptTypeNo As ComboBox
    Friend WithEvents ddl_PurchRetTypeNo As ComboBox
    Friend WithEvents ddl_SalesRetTypeNo As ComboBox
    Friend WithEvents ddl_PaymentTypeNo As ComboBox
    Friend WithEvents GB_ServerInfo As GroupBox
    Friend WithEvents Label19 As Label
    Friend WithEvents Label20 As Label
    Friend WithEvents Panel20 As Panel
    Friend WithEvents Panel19 As Panel
    Friend WithEvents Txt_PasswordSql As TextBox
    Friend WithEvents Txt_UserName As TextBox
    Friend WithEvents Label17 As Label
    Friend WithEvents Label18 As Label
    Friend WithEvents ddl_DatabaseName As ComboBox
    Friend WithEvents ddl_ServerName As ComboBox
    Friend WithEvents ddl_Branch As ComboBox
    Friend WithEvents Label21 As Label
    Friend WithEvents RB_WinAuth As RadioButton
    Friend WithEvents RB_SqlAuth As RadioButton
    Friend WithEvents ddl_SalesAcc As ComboBox
    Friend WithEvents ddl_BoxAcc As ComboBox
    Friend WithEvents ddl_CustomerAcc As ComboBox
    Friend WithEvents ddl_SalesRetAcc As ComboBox
    Friend WithEvents ddl_PurchAcc As ComboBox
    Friend WithEvents ddl_SupplierAcc As ComboBox
    Friend WithEvents ddl_PurchRetAcc As ComboBox
    Friend WithEvents ddl_DiscountAcc As ComboBox
    Friend WithEvents ddl_TaxAcc As ComboBox
End Class
