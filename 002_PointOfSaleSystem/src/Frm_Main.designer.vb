Partial Class Frm_Main
    Inherits Frm_Design

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_Main))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.Men_MainInfo = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sub_Persons = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sub_Users = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sub_CustAndSupp = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.دوامالموظفينToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sub_Company = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sub_Branches = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sub_Units = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sub_Tax = New System.Windows.Forms.ToolStripMenuItem()
        Me.العملاتToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.التنبيهاتToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.المهامالاساسToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.متابعةالحلاقينToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem16 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem17 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem18 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem19 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem20 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem21 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem22 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Men_Stores = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sub_ItemsGroup = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sub_Items = New System.Windows.Forms.ToolStripMenuItem()
        Me.المستودعToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.نظامالجردToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.الاضافاتToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.تعريفالمصاريفToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ادخالالمصاريفToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.التقاريرToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Men_Sales = New System.Windows.Forms.ToolStripMenuItem()
        Me.بدايةالصندوقToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sub_Sale = New System.Windows.Forms.ToolStripMenuItem()
        Me.سندقبضToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Men_Purchases = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sub_Purchase = New System.Windows.Forms.ToolStripMenuItem()
        Me.سندصرفToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.مجموعةالعروضToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.العروضToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Men_Reports = New System.Windows.Forms.ToolStripMenuItem()
        Me.تقاريرالمبيعاتToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.تقاريرالمشترياتToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.كشفحسابعميلToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Men_Settings = New System.Windows.Forms.ToolStripMenuItem()
        Me.Sub_ProgramSetting = New System.Windows.Forms.ToolStripMenuItem()
        Me.النسخةالاحتياطيةToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.اعداداتالميزانToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.اعداداتالمواعيدToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Men_Tools = New System.Windows.Forms.ToolStripMenuItem()
        Me.الدعمالفنيToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.عنالبرنامجToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.الدعمالفنيToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.Men_Exit = New System.Windows.Forms.ToolStripMenuItem()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.btn_Reports = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.btn_Customers = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.btn_Sales = New System.Windows.Forms.Button()
        Me.btn_Users = New System.Windows.Forms.Button()
        Me.btn_Suppliers = New System.Windows.Forms.Button()
        Me.btn_Purchases = New System.Windows.Forms.Button()
        Me.btn_Products = New System.Windows.Forms.Button()
        Me.Pnl_Main = New System.Windows.Forms.Panel()
        Me.Pic_Ph = New System.Windows.Forms.PictureBox()
        Me.Pic_Em = New System.Windows.Forms.PictureBox()
        Me.lbl_telphone = New System.Windows.Forms.Label()
        Me.lbl_ContactUs = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.PictureBox6 = New System.Windows.Forms.PictureBox()
        Me.Pic_Face = New System.Windows.Forms.PictureBox()
        Me.Pic_Whats = New System.Windows.Forms.PictureBox()
        Me.Pic_Email = New System.Windows.Forms.PictureBox()
        Me.btn_Keyboard = New System.Windows.Forms.Button()
        Me.MenuStrip1.SuspendLayout()
        CType(Me.Pic_Ph, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Pic_Em, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Pic_Face, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Pic_Whats, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Pic_Email, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lbl_Error
        '
        Me.lbl_Error.BackColor = System.Drawing.Color.Maroon
        resources.ApplyResources(Me.lbl_Error, "lbl_Error")
        Me.lbl_Error.ForeColor = System.Drawing.Color.White
        '
        'MenuStrip1
        '
        Me.MenuStrip1.BackColor = System.Drawing.Color.Maroon
        resources.ApplyResources(Me.MenuStrip1, "MenuStrip1")
        Me.MenuStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Men_MainInfo, Me.ToolStripMenuItem16, Me.Men_Stores, Me.ToolStripMenuItem3, Me.Men_Sales, Me.Men_Purchases, Me.ToolStripMenuItem2, Me.Men_Reports, Me.Men_Settings, Me.Men_Tools, Me.Men_Exit})
        Me.MenuStrip1.Name = "MenuStrip1"
        '
        'Men_MainInfo
        '
        Me.Men_MainInfo.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Sub_Persons, Me.Sub_Company, Me.Sub_Branches, Me.ToolStripMenuItem1, Me.Sub_Units, Me.Sub_Tax, Me.العملاتToolStripMenuItem, Me.التنبيهاتToolStripMenuItem, Me.المهامالاساسToolStripMenuItem, Me.متابعةالحلاقينToolStripMenuItem})
        resources.ApplyResources(Me.Men_MainInfo, "Men_MainInfo")
        Me.Men_MainInfo.ForeColor = System.Drawing.Color.GhostWhite
        Me.Men_MainInfo.Name = "Men_MainInfo"
        '
        'Sub_Persons
        '
        Me.Sub_Persons.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Sub_Users, Me.Sub_CustAndSupp, Me.ToolStripMenuItem4, Me.دوامالموظفينToolStripMenuItem})
        Me.Sub_Persons.ForeColor = System.Drawing.Color.Maroon
        Me.Sub_Persons.Name = "Sub_Persons"
        resources.ApplyResources(Me.Sub_Persons, "Sub_Persons")
        '
        'Sub_Users
        '
        Me.Sub_Users.ForeColor = System.Drawing.Color.Maroon
        Me.Sub_Users.Name = "Sub_Users"
        resources.ApplyResources(Me.Sub_Users, "Sub_Users")
        '
        'Sub_CustAndSupp
        '
        Me.Sub_CustAndSupp.ForeColor = System.Drawing.Color.Maroon
        Me.Sub_CustAndSupp.Name = "Sub_CustAndSupp"
        resources.ApplyResources(Me.Sub_CustAndSupp, "Sub_CustAndSupp")
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        resources.ApplyResources(Me.ToolStripMenuItem4, "ToolStripMenuItem4")
        '
        'دوامالموظفينToolStripMenuItem
        '
        Me.دوامالموظفينToolStripMenuItem.ForeColor = System.Drawing.Color.Maroon
        Me.دوامالموظفينToolStripMenuItem.Name = "دوامالموظفينToolStripMenuItem"
        resources.ApplyResources(Me.دوامالموظفينToolStripMenuItem, "دوامالموظفينToolStripMenuItem")
        '
        'Sub_Company
        '
        Me.Sub_Company.ForeColor = System.Drawing.Color.Maroon
        Me.Sub_Company.Name = "Sub_Company"
        resources.ApplyResources(Me.Sub_Company, "Sub_Company")
        '
        'Sub_Branches
        '
        Me.Sub_Branches.ForeColor = System.Drawing.Color.Maroon
        Me.Sub_Branches.Name = "Sub_Branches"
        resources.ApplyResources(Me.Sub_Branches, "Sub_Branches")
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.ForeColor = System.Drawing.Color.Maroon
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        resources.ApplyResources(Me.ToolStripMenuItem1, "ToolStripMenuItem1")
        '
        'Sub_Units
        '
        Me.Sub_Units.ForeColor = System.Drawing.Color.Maroon
        Me.Sub_Units.Name = "Sub_Units"
        resources.ApplyResources(Me.Sub_Units, "Sub_Units")
        '
        'Sub_Tax
        '
        Me.Sub_Tax.ForeColor = System.Drawing.Color.Maroon
        Me.Sub_Tax.Name = "Sub_Tax"
        resources.ApplyResources(Me.Sub_Tax, "Sub_Tax")
        '
        'العملاتToolStripMenuItem
        '
        Me.العملاتToolStripMenuItem.ForeColor = System.Drawing.Color.Maroon
        Me.العملاتToolStripMenuItem.Name = "العملاتToolStripMenuItem"
        resources.ApplyResources(Me.العملاتToolStripMenuItem, "العملاتToolStripMenuItem")
        '
        'التنبيهاتToolStripMenuItem
        '
        Me.التنبيهاتToolStripMenuItem.ForeColor = System.Drawing.Color.Maroon
        Me.التنبيهاتToolStripMenuItem.Name = "التنبيهاتToolStripMenuItem"
        resources.ApplyResources(Me.التنبيهاتToolStripMenuItem, "التنبيهاتToolStripMenuItem")
        '
        'المهامالاساسToolStripMenuItem
        '
        Me.المهامالاساسToolStripMenuItem.Name = "المهامالاساسToolStripMenuItem"
        resources.ApplyResources(Me.المهامالاساسToolStripMenuItem, "المهامالاساسToolStripMenuItem")
        '
        'متابعةالحلاقينToolStripMenuItem
        '
        Me.متابعةالحلاقينToolStripMenuItem.Name = "متابعةالحلاقينToolStripMenuItem"
        resources.ApplyResources(Me.متابعةالحلاقينToolStripMenuItem, "متابعةالحلاقينToolStripMenuItem")
        '
        'ToolStripMenuItem16
        '
        Me.ToolStripMenuItem16.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem17, Me.ToolStripMenuItem20})
        resources.ApplyResources(Me.ToolStripMenuItem16, "ToolStripMenuItem16")
        Me.ToolStripMenuItem16.ForeColor = System.Drawing.Color.GhostWhite
        Me.ToolStripMenuItem16.Name = "ToolStripMenuItem16"
        '
        'ToolStripMenuItem17
        '
        Me.ToolStripMenuItem17.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem18, Me.ToolStripMenuItem19})
        Me.ToolStripMenuItem17.ForeColor = System.Drawing.Color.Maroon
        Me.ToolStripMenuItem17.Name = "ToolStripMenuItem17"
        resources.ApplyResources(Me.ToolStripMenuItem17, "ToolStripMenuItem17")
        '
        'ToolStripMenuItem18
        '
        Me.ToolStripMenuItem18.ForeColor = System.Drawing.Color.Maroon
        Me.ToolStripMenuItem18.Name = "ToolStripMenuItem18"
        resources.ApplyResources(Me.ToolStripMenuItem18, "ToolStripMenuItem18")
        '
        'ToolStripMenuItem19
        '
        Me.ToolStripMenuItem19.ForeColor = System.Drawing.Color.Maroon
        Me.ToolStripMenuItem19.Name = "ToolStripMenuItem19"
        resources.ApplyResources(Me.ToolStripMenuItem19, "ToolStripMenuItem19")
        '
        'ToolStripMenuItem20
        '
        Me.ToolStripMenuItem20.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem21, Me.ToolStripMenuItem22})
        Me.ToolStripMenuItem20.ForeColor = System.Drawing.Color.Maroon
        Me.ToolStripMenuItem20.Name = "ToolStripMenuItem20"
        resources.ApplyResources(Me.ToolStripMenuItem20, "ToolStripMenuItem20")
        '
        'ToolStripMenuItem21
        '
        Me.ToolStripMenuItem21.ForeColor = System.Drawing.Color.Maroon
        Me.ToolStripMenuItem21.Name = "ToolStripMenuItem21"
        resources.ApplyResources(Me.ToolStripMenuItem21, "ToolStripMenuItem21")
        '
        'ToolStripMenuItem22
        '
        Me.ToolStripMenuItem22.ForeColor = System.Drawing.Color.Maroon
        Me.ToolStripMenuItem22.Name = "ToolStripMenuItem22"
        resources.ApplyResources(Me.ToolStripMenuItem22, "ToolStripMenuItem22")
        '
        'Men_Stores
        '
        Me.Men_Stores.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Sub_ItemsGroup, Me.Sub_Items, Me.المستودعToolStripMenuItem, Me.نظامالجردToolStripMenuItem, Me.الاضافاتToolStripMenuItem})
        resources.ApplyResources(Me.Men_Stores, "Men_Stores")
        Me.Men_Stores.ForeColor = System.Drawing.Color.GhostWhite
        Me.Men_Stores.Name = "Men_Stores"
        '
        'Sub_ItemsGroup
        '
        Me.Sub_ItemsGroup.ForeColor = System.Drawing.Color.Maroon
        Me.Sub_ItemsGroup.Name = "Sub_ItemsGroup"
        resources.ApplyResources(Me.Sub_ItemsGroup, "Sub_ItemsGroup")
        '
        'Sub_Items
        '
        Me.Sub_Items.ForeColor = System.Drawing.Color.Maroon
        Me.Sub_Items.Name = "Sub_Items"
        resources.ApplyResources(Me.Sub_Items, "Sub_Items")
        '
        'المستودعToolStripMenuItem
        '
        Me.المستودعToolStripMenuItem.ForeColor = System.Drawing.Color.Maroon
        Me.المستودعToolStripMenuItem.Name = "المستودعToolStripMenuItem"
        resources.ApplyResources(Me.المستودعToolStripMenuItem, "المستودعToolStripMenuItem")
        '
        'نظامالجردToolStripMenuItem
        '
        Me.نظامالجردToolStripMenuItem.Name = "نظامالجردToolStripMenuItem"
        resources.ApplyResources(Me.نظامالجردToolStripMenuItem, "نظامالجردToolStripMenuItem")
        '
        'الاضافاتToolStripMenuItem
        '
        Me.الاضافاتToolStripMenuItem.Name = "الاضافاتToolStripMenuItem"
        resources.ApplyResources(Me.الاضافاتToolStripMenuItem, "الاضافاتToolStripMenuItem")
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.تعريفالمصاريفToolStripMenuItem, Me.ادخالالمصاريفToolStripMenuItem, Me.التقاريرToolStripMenuItem})
        resources.ApplyResources(Me.ToolStripMenuItem3, "ToolStripMenuItem3")
        Me.ToolStripMenuItem3.ForeColor = System.Drawing.Color.GhostWhite
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        '
        'تعريفالمصاريفToolStripMenuItem
        '
        Me.تعريفالمصاريفToolStripMenuItem.ForeColor = System.Drawing.Color.Maroon
        Me.تعريفالمصاريفToolStripMenuItem.Name = "تعريفالمصاريفToolStripMenuItem"
        resources.ApplyResources(Me.تعريفالمصاريفToolStripMenuItem, "تعريفالمصاريفToolStripMenuItem")
        '
        'ادخالالمصاريفToolStripMenuItem
        '
        Me.ادخالالمصاريفToolStripMenuItem.ForeColor = System.Drawing.Color.Maroon
        Me.ادخالالمصاريفToolStripMenuItem.Name = "ادخالالمصاريفToolStripMenuItem"
        resources.ApplyResources(Me.ادخالالمصاريفToolStripMenuItem, "ادخالالمصاريفToolStripMenuItem")
        '
        'التقاريرToolStripMenuItem
        '
        Me.التقاريرToolStripMenuItem.ForeColor = System.Drawing.Color.Maroon
        Me.التقاريرToolStripMenuItem.Name = "التقاريرToolStripMenuItem"
        resources.ApplyResources(Me.التقاريرToolStripMenuItem, "التقاريرToolStripMenuItem")
        '
        'Men_Sales
        '
        Me.Men_Sales.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.بدايةالصندوقToolStripMenuItem, Me.Sub_Sale, Me.سندقبضToolStripMenuItem})
        resources.ApplyResources(Me.Men_Sales, "Men_Sales")
        Me.Men_Sales.ForeColor = System.Drawing.Color.GhostWhite
        Me.Men_Sales.Name = "Men_Sales"
        '
        'بدايةالصندوقToolStripMenuItem
        '
        Me.بدايةالصندوقToolStripMenuItem.ForeColor = System.Drawing.Color.Maroon
        Me.بدايةالصندوقToolStripMenuItem.Name = "بدايةالصندوقToolStripMenuItem"
        resources.ApplyResources(Me.بدايةالصندوقToolStripMenuItem, "بدايةالصندوقToolStripMenuItem")
        '
        'Sub_Sale
        '
        Me.Sub_Sale.ForeColor = System.Drawing.Color.Maroon
        Me.Sub_Sale.Name = "Sub_Sale"
        resources.ApplyResources(Me.Sub_Sale, "Sub_Sale")
        '
        'سندقبضToolStripMenuItem
        '
        Me.سندقبضToolStripMenuItem.ForeColor = System.Drawing.Color.Maroon
        Me.سندقبضToolStripMenuItem.Name = "سندقبضToolStripMenuItem"
        resources.ApplyResources(Me.سندقبضToolStripMenuItem, "سندقبضToolStripMenuItem")
        '
        'Men_Purchases
        '
        Me.Men_Purchases.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Sub_Purchase, Me.سندصرفToolStripMenuItem})
        resources.ApplyResources(Me.Men_Purchases, "Men_Purchases")
        Me.Men_Purchases.ForeColor = System.Drawing.Color.GhostWhite
        Me.Men_Purchases.Name = "Men_Purchases"
        '
        'Sub_Purchase
        '
        Me.Sub_Purchase.ForeColor = System.Drawing.Color.Maroon
        Me.Sub_Purchase.Name = "Sub_Purchase"
        resources.ApplyResources(Me.Sub_Purchase, "Sub_Purchase")
        '
        'سندصرفToolStripMenuItem
        '
        Me.سندصرفToolStripMenuItem.ForeColor = System.Drawing.Color.Maroon
        Me.سندصرفToolStripMenuItem.Name = "سندصرفToolStripMenuItem"
        resources.ApplyResources(Me.سندصرفToolStripMenuItem, "سندصرفToolStripMenuItem")
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.مجموعةالعروضToolStripMenuItem, Me.العروضToolStripMenuItem})
        resources.ApplyResources(Me.ToolStripMenuItem2, "ToolStripMenuItem2")
        Me.ToolStripMenuItem2.ForeColor = System.Drawing.Color.GhostWhite
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        '
        'مجموعةالعروضToolStripMenuItem
        '
        Me.مجموعةالعروضToolStripMenuItem.ForeColor = System.Drawing.Color.Maroon
        Me.مجموعةالعروضToolStripMenuItem.Name = "مجموعةالعروضToolStripMenuItem"
        resources.ApplyResources(Me.مجموعةالعروضToolStripMenuItem, "مجموعةالعروضToolStripMenuItem")
        '
        'العروضToolStripMenuItem
        '
        Me.العروضToolStripMenuItem.ForeColor = System.Drawing.Color.Maroon
        Me.العروضToolStripMenuItem.Name = "العروضToolStripMenuItem"
        resources.ApplyResources(Me.العروضToolStripMenuItem, "العروضToolStripMenuItem")
        '
        'Men_Reports
        '
        Me.Men_Reports.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.تقاريرالمبيعاتToolStripMenuItem, Me.تقاريرالمشترياتToolStripMenuItem, Me.كشفحسابعميلToolStripMenuItem})
        resources.ApplyResources(Me.Men_Reports, "Men_Reports")
        Me.Men_Reports.ForeColor = System.Drawing.Color.GhostWhite
        Me.Men_Reports.Name = "Men_Reports"
        '
        'تقاريرالمبيعاتToolStripMenuItem
        '
        Me.تقاريرالمبيعاتToolStripMenuItem.ForeColor = System.Drawing.Color.Maroon
        Me.تقاريرالمبيعاتToolStripMenuItem.Name = "تقاريرالمبيعاتToolStripMenuItem"
        resources.ApplyResources(Me.تقاريرالمبيعاتToolStripMenuItem, "تقاريرالمبيعاتToolStripMenuItem")
        '
        'تقاريرالمشترياتToolStripMenuItem
        '
        Me.تقاريرالمشترياتToolStripMenuItem.ForeColor = System.Drawing.Color.Maroon
        Me.تقاريرالمشترياتToolStripMenuItem.Name = "تقاريرالمشترياتToolStripMenuItem"
        resources.ApplyResources(Me.تقاريرالمشترياتToolStripMenuItem, "تقاريرالمشترياتToolStripMenuItem")
        '
        'كشفحسابعميلToolStripMenuItem
        '
        Me.كشفحسابعميلToolStripMenuItem.ForeColor = System.Drawing.Color.Maroon
        Me.كشفحسابعميلToolStripMenuItem.Name = "كشفحسابعميلToolStripMenuItem"
        resources.ApplyResources(Me.كشفحسابعميلToolStripMenuItem, "كشفحسابعميلToolStripMenuItem")
        '
        'Men_Settings
        '
        Me.Men_Settings.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Sub_ProgramSetting, Me.النسخةالاحتياطيةToolStripMenuItem, Me.اعداداتالميزانToolStripMenuItem, Me.اعداداتالمواعيدToolStripMenuItem})
        resources.ApplyResources(Me.Men_Settings, "Men_Settings")
        Me.Men_Settings.ForeColor = System.Drawing.Color.GhostWhite
        Me.Men_Settings.Name = "Men_Settings"
        '
        'Sub_ProgramSetting
        '
        Me.Sub_ProgramSetting.ForeColor = System.Drawing.Color.Maroon
        Me.Sub_ProgramSetting.Name = "Sub_ProgramSetting"
        resources.ApplyResources(Me.Sub_ProgramSetting, "Sub_ProgramSetting")
        '
        'النسخةالاحتياطيةToolStripMenuItem
        '
        Me.النسخةالاحتياطيةToolStripMenuItem.ForeColor = System.Drawing.Color.Maroon
        Me.النسخةالاحتياطيةToolStripMenuItem.Name = "النسخةالاحتياطيةToolStripMenuItem"
        resources.ApplyResources(Me.النسخةالاحتياطيةToolStripMenuItem, "النسخةالاحتياطيةToolStripMenuItem")
        '
        'اعداداتالميزانToolStripMenuItem
        '
        Me.اعداداتالميزانToolStripMenuItem.ForeColor = System.Drawing.Color.Maroon
        Me.اعداداتالميزانToolStripMenuItem.Name = "اعداداتالميزانToolStripMenuItem"
        resources.ApplyResources(Me.اعداداتالميزانToolStripMenuItem, "اعداداتالميزانToolStripMenuItem")
        '
        'اعداداتالمواعيدToolStripMenuItem
        '
        Me.اعداداتالمواعيدToolStripMenuItem.Name = "اعداداتالمواعيدToolStripMenuItem"
        resources.ApplyResources(Me.اعداداتالمواعيدToolStripMenuItem, "اعداداتالمواعيدToolStripMenuItem")
        '
        'Men_Tools
        '
        Me.Men_Tools.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.الدعمالفنيToolStripMenuItem, Me.عنالبرنامجToolStripMenuItem, Me.الدعمالفنيToolStripMenuItem1})
        resources.ApplyResources(Me.Men_Tools, "Men_Tools")
        Me.Men_Tools.ForeColor = System.Drawing.Color.GhostWhite
        Me.Men_Tools.Name = "Men_Tools"
        '
        'الدعمالفنيToolStripMenuItem
        '
        Me.الدعمالفنيToolStripMenuItem.ForeColor = System.Drawing.Color.Maroon
        Me.الدعمالفنيToolStripMenuItem.Name = "الدعمالفنيToolStripMenuItem"
        resources.ApplyResources(Me.الدعمالفنيToolStripMenuItem, "الدعمالفنيToolStripMenuItem")
        '
        'عنالبرنامجToolStripMenuItem
        '
        Me.عنالبرنامجToolStripMenuItem.ForeColor = System.Drawing.Color.Maroon
        Me.عنالبرنامجToolStripMenuItem.Name = "عنالبرنامجToolStripMenuItem"
        resources.ApplyResources(Me.عنالبرنامجToolStripMenuItem, "عنالبرنامجToolStripMenuItem")
        '
        'الدعمالفنيToolStripMenuItem1
        '
        Me.الدعمالفنيToolStripMenuItem1.ForeColor = System.Drawing.Color.Maroon
        Me.الدعمالفنيToolStripMenuItem1.Name = "الدعمالفنيToolStripMenuItem1"
        resources.ApplyResources(Me.الدعمالفنيToolStripMenuItem1, "الدعمالفنيToolStripMenuItem1")
        '
        'Men_Exit
        '
        resources.ApplyResources(Me.Men_Exit, "Men_Exit")
        Me.Men_Exit.ForeColor = System.Drawing.Color.GhostWhite
        Me.Men_Exit.Name = "Men_Exit"
        '
        'btn_Reports
        '
        Me.btn_Reports.BackColor = System.Drawing.Color.Maroon
        resources.ApplyResources(Me.btn_Reports, "btn_Reports")
        Me.btn_Reports.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.btn_Reports.ForeColor = System.Drawing.SystemColors.Window
        Me.btn_Reports.Name = "btn_Reports"
        Me.btn_Reports.Tag = "التقارير"
        Me.btn_Reports.UseVisualStyleBackColor = False
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.Color.Maroon
        resources.ApplyResources(Me.Button2, "Button2")
        Me.Button2.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button2.ForeColor = System.Drawing.SystemColors.Window
        Me.Button2.Name = "Button2"
        Me.Button2.Tag = "الاعدادات"
        Me.Button2.UseVisualStyleBackColor = False
        '
        'btn_Customers
        '
        Me.btn_Customers.BackColor = System.Drawing.Color.Maroon
        resources.ApplyResources(Me.btn_Customers, "btn_Customers")
        Me.btn_Customers.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.btn_Customers.ForeColor = System.Drawing.SystemColors.Window
        Me.btn_Customers.Name = "btn_Customers"
        Me.btn_Customers.Tag = "العملاء"
        Me.btn_Customers.UseVisualStyleBackColor = False
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.Maroon
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button1.ForeColor = System.Drawing.SystemColors.Window
        Me.Button1.Name = "Button1"
        Me.Button1.Tag = "العروض"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'Button3
        '
        Me.Button3.BackColor = System.Drawing.Color.Maroon
        resources.ApplyResources(Me.Button3, "Button3")
        Me.Button3.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.Button3.ForeColor = System.Drawing.SystemColors.Window
        Me.Button3.Name = "Button3"
        Me.Button3.Tag = "خروج"
        Me.Button3.UseVisualStyleBackColor = False
        '
        'btn_Sales
        '
        Me.btn_Sales.BackColor = System.Drawing.Color.Maroon
        resources.ApplyResources(Me.btn_Sales, "btn_Sales")
        Me.btn_Sales.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.btn_Sales.ForeColor = System.Drawing.SystemColors.Window
        Me.btn_Sales.Name = "btn_Sales"
        Me.btn_Sales.Tag = "البيع"
        Me.btn_Sales.UseVisualStyleBackColor = False
        '
        'btn_Users
        '
        Me.btn_Users.BackColor = System.Drawing.Color.Maroon
        resources.ApplyResources(Me.btn_Users, "btn_Users")
        Me.btn_Users.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.btn_Users.ForeColor = System.Drawing.SystemColors.Window
        Me.btn_Users.Name = "btn_Users"
        Me.btn_Users.Tag = "المستخدمين"
        Me.btn_Users.UseVisualStyleBackColor = False
        '
        'btn_Suppliers
        '
        Me.btn_Suppliers.BackColor = System.Drawing.Color.Maroon
        resources.ApplyResources(Me.btn_Suppliers, "btn_Suppliers")
        Me.btn_Suppliers.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.btn_Suppliers.ForeColor = System.Drawing.SystemColors.Window
        Me.btn_Suppliers.Name = "btn_Suppliers"
        Me.btn_Suppliers.Tag = "الموردين"
        Me.btn_Suppliers.UseVisualStyleBackColor = False
        '
        'btn_Purchases
        '
        Me.btn_Purchases.AllowDrop = True
        Me.btn_Purchases.BackColor = System.Drawing.Color.Maroon
        resources.ApplyResources(Me.btn_Purchases, "btn_Purchases")
        Me.btn_Purchases.FlatAppearance.BorderColor = System.Drawing.Color.Blue
        Me.btn_Purchases.ForeColor = System.Drawing.SystemColors.Window
        Me.btn_Purchases.Name = "btn_Purchases"
        Me.btn_Purchases.Tag = "الشراء"
        Me.btn_Purchases.UseVisualStyleBackColor = False
        '
        'btn_Products
        '
        Me.btn_Products.BackColor = System.Drawing.Color.Maroon
        resources.ApplyResources(Me.btn_Products, "btn_Products")
        Me.btn_Products.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.btn_Products.ForeColor = System.Drawing.SystemColors.Window
        Me.btn_Products.Name = "btn_Products"
        Me.btn_Products.Tag = "المواد"
        Me.btn_Products.UseCompatibleTextRendering = True
        Me.btn_Products.UseVisualStyleBackColor = False
        '
        'Pnl_Main
        '
        Me.Pnl_Main.BackgroundImage = My.Resources.Resources.android_pos_benefits
        resources.ApplyResources(Me.Pnl_Main, "Pnl_Main")
        Me.Pnl_Main.Name = "Pnl_Main"
        '
        'Pic_Ph
        '
        resources.ApplyResources(Me.Pic_Ph, "Pic_Ph")
        Me.Pic_Ph.BackColor = System.Drawing.Color.Transparent
        Me.Pic_Ph.Name = "Pic_Ph"
        Me.Pic_Ph.TabStop = False
        '
        'Pic_Em
        '
        resources.ApplyResources(Me.Pic_Em, "Pic_Em")
        Me.Pic_Em.BackColor = System.Drawing.Color.Transparent
        Me.Pic_Em.Name = "Pic_Em"
        Me.Pic_Em.TabStop = False
        '
        'lbl_telphone
        '
        resources.ApplyResources(Me.lbl_telphone, "lbl_telphone")
        Me.lbl_telphone.BackColor = System.Drawing.Color.Transparent
        Me.lbl_telphone.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lbl_telphone.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lbl_telphone.Name = "lbl_telphone"
        '
        'lbl_ContactUs
        '
        resources.ApplyResources(Me.lbl_ContactUs, "lbl_ContactUs")
        Me.lbl_ContactUs.BackColor = System.Drawing.Color.Transparent
        Me.lbl_ContactUs.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lbl_ContactUs.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lbl_ContactUs.Name = "lbl_ContactUs"
        '
        'Panel2
        '
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Controls.Add(Me.Button3)
        Me.Panel2.Controls.Add(Me.Button2)
        Me.Panel2.Controls.Add(Me.btn_Reports)
        Me.Panel2.Controls.Add(Me.btn_Users)
        Me.Panel2.Controls.Add(Me.Button1)
        Me.Panel2.Controls.Add(Me.btn_Suppliers)
        Me.Panel2.Controls.Add(Me.btn_Customers)
        Me.Panel2.Controls.Add(Me.btn_Purchases)
        Me.Panel2.Controls.Add(Me.btn_Products)
        Me.Panel2.Controls.Add(Me.btn_Sales)
        Me.Panel2.Name = "Panel2"
        '
        'PictureBox6
        '
        Me.PictureBox6.BackColor = System.Drawing.Color.DimGray
        resources.ApplyResources(Me.PictureBox6, "PictureBox6")
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.TabStop = False
        '
        'Pic_Face
        '
        resources.ApplyResources(Me.Pic_Face, "Pic_Face")
        Me.Pic_Face.BackColor = System.Drawing.Color.DimGray
        Me.Pic_Face.Name = "Pic_Face"
        Me.Pic_Face.TabStop = False
        '
        'Pic_Whats
        '
        resources.ApplyResources(Me.Pic_Whats, "Pic_Whats")
        Me.Pic_Whats.BackColor = System.Drawing.Color.DimGray
        Me.Pic_Whats.Name = "Pic_Whats"
        Me.Pic_Whats.TabStop = False
        '
        'Pic_Email
        '
        resources.ApplyResources(Me.Pic_Email, "Pic_Email")
        Me.Pic_Email.BackColor = System.Drawing.Color.RosyBrown
        Me.Pic_Email.Name = "Pic_Email"
        Me.Pic_Email.TabStop = False
        '
        'btn_Keyboard
        '
        Me.btn_Keyboard.AutoEllipsis = True
        Me.btn_Keyboard.BackColor = System.Drawing.Color.Indigo
        resources.ApplyResources(Me.btn_Keyboard, "btn_Keyboard")
        Me.btn_Keyboard.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.btn_Keyboard.ForeColor = System.Drawing.Color.White
        Me.btn_Keyboard.Name = "btn_Keyboard"
        Me.btn_Keyboard.UseVisualStyleBackColor = False
        '
        'Frm_Main
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Window
        Me.ControlBox = False
        Me.Controls.Add(Me.Pnl_Main)
        Me.Controls.Add(Me.PictureBox6)
        Me.Controls.Add(Me.Pic_Email)
        Me.Controls.Add(Me.Pic_Face)
        Me.Controls.Add(Me.Pic_Ph)
        Me.Controls.Add(Me.Pic_Whats)
        Me.Controls.Add(Me.Pic_Em)
        Me.Controls.Add(Me.lbl_telphone)
        Me.Controls.Add(Me.lbl_ContactUs)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.btn_Keyboard)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm_Main"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Controls.SetChildIndex(Me.btn_Keyboard, 0)
        Me.Controls.SetChildIndex(Me.MenuStrip1, 0)
        Me.Controls.SetChildIndex(Me.Panel2, 0)
        Me.Controls.SetChildIndex(Me.lbl_ContactUs, 0)
        Me.Controls.SetChildIndex(Me.lbl_telphone, 0)
        Me.Controls.SetChildIndex(Me.Pic_Em, 0)
        Me.Controls.SetChildIndex(Me.Pic_Whats, 0)
        Me.Controls.SetChildIndex(Me.Pic_Ph, 0)
        Me.Controls.SetChildIndex(Me.Pic_Face, 0)
        Me.Controls.SetChildIndex(Me.Pic_Email, 0)
        Me.Controls.SetChildIndex(Me.PictureBox6, 0)
        Me.Controls.SetChildIndex(Me.Pnl_Main, 0)
        Me.Controls.SetChildIndex(Me.lbl_Error, 0)
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.Pic_Ph, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Pic_Em, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Pic_Face, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Pic_Whats, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Pic_Email, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
