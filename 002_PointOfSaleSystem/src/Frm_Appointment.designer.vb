<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_Appointment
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_Appointment))
        Dim DataGridViewCellStyle43 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle44 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle45 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle46 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle47 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle48 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle49 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle50 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle51 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle52 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle53 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle54 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle55 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Dtp_AppointmentDate = New System.Windows.Forms.DateTimePicker()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Cmb_barberID = New System.Windows.Forms.ComboBox()
        Me.Cmb_AvalableTimeID = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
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
        Me.Gb_Details = New System.Windows.Forms.GroupBox()
        Me.Btn_addProducts = New System.Windows.Forms.Button()
        Me.Gb_Calc = New System.Windows.Forms.GroupBox()
        Me.Btn_HideCalc = New System.Windows.Forms.Button()
        Me.txt_Calc = New System.Windows.Forms.TextBox()
        Me.Btn_Seven = New System.Windows.Forms.Button()
        Me.Btn_Dot = New System.Windows.Forms.Button()
        Me.Btn_nine = New System.Windows.Forms.Button()
        Me.Btn_Zero = New System.Windows.Forms.Button()
        Me.Btn_eight = New System.Windows.Forms.Button()
        Me.Btn_Done = New System.Windows.Forms.Button()
        Me.Btn_Five = New System.Windows.Forms.Button()
        Me.Btn_BackSpace = New System.Windows.Forms.Button()
        Me.Btn_Four = New System.Windows.Forms.Button()
        Me.Btn_Three = New System.Windows.Forms.Button()
        Me.Btn_Two = New System.Windows.Forms.Button()
        Me.Btn_One = New System.Windows.Forms.Button()
        Me.Btn_Six = New System.Windows.Forms.Button()
        Me.Btn_Delete = New System.Windows.Forms.Button()
        Me.gv_data = New System.Windows.Forms.DataGridView()
        Me.Col_Item = New System.Windows.Forms.DataGridViewImageColumn()
        Me.Col_Check = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Col_ID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Barcode = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_ItemName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_SellPrice = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Qty = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_ReurnQty = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Total = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Tax = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_TaxValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Cost = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_DiscountPer = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_DisVal = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_GroupID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_SInvoiceID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_SPrintNo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_SBranchID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Price = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_ProductCost = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_TaxPer = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_serial = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_PtoductsDesc = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_ServicePer = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_IndexRow = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_OfferQty = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_OfferPrice = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Recycle = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Cmb_CustomerID = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.GroupBox5.SuspendLayout()
        CType(Me.FileSystemWatcher1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox9.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Gb_Details.SuspendLayout()
        Me.Gb_Calc.SuspendLayout()
        CType(Me.gv_data, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lbl_Error
        '
        Me.lbl_Error.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        resources.ApplyResources(Me.lbl_Error, "lbl_Error")
        Me.lbl_Error.ForeColor = System.Drawing.Color.Navy
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label6.ForeColor = System.Drawing.Color.Navy
        Me.Label6.Name = "Label6"
        '
        'Dtp_AppointmentDate
        '
        resources.ApplyResources(Me.Dtp_AppointmentDate, "Dtp_AppointmentDate")
        Me.Dtp_AppointmentDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.Dtp_AppointmentDate.MinDate = New Date(2024, 11, 26, 0, 0, 0, 0)
        Me.Dtp_AppointmentDate.Name = "Dtp_AppointmentDate"
        Me.Dtp_AppointmentDate.Value = New Date(2024, 11, 26, 0, 0, 0, 0)
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label13.ForeColor = System.Drawing.Color.Navy
        Me.Label13.Name = "Label13"
        '
        'Cmb_barberID
        '
        resources.ApplyResources(Me.Cmb_barberID, "Cmb_barberID")
        Me.Cmb_barberID.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.Cmb_barberID.FormattingEnabled = True
        Me.Cmb_barberID.Name = "Cmb_barberID"
        '
        'Cmb_AvalableTimeID
        '
        resources.ApplyResources(Me.Cmb_AvalableTimeID, "Cmb_AvalableTimeID")
        Me.Cmb_AvalableTimeID.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.Cmb_AvalableTimeID.FormattingEnabled = True
        Me.Cmb_AvalableTimeID.Name = "Cmb_AvalableTimeID"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label9.ForeColor = System.Drawing.Color.Navy
        Me.Label9.Name = "Label9"
        '
        'Label15
        '
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label15.ForeColor = System.Drawing.Color.Navy
        Me.Label15.Name = "Label15"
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
        Me.ImageList1.Images.SetKeyName(3, "bullet-icon-items-icon-lines-icon-list-icon-menu-icon-options-icon-points-icon-aqua-turquoise-blue-png-clipart.jpg")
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
        'Timer1
        '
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
        Me.GroupBox9.Controls.Add(Me.Label5)
        Me.GroupBox9.Controls.Add(Me.Label7)
        Me.GroupBox9.Controls.Add(Me.Label3)
        Me.GroupBox9.Controls.Add(Me.Label4)
        Me.GroupBox9.Controls.Add(Me.Label2)
        Me.GroupBox9.Controls.Add(Me.Label1)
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
        Me.GroupBox1.Controls.Add(Me.Gb_Details)
        Me.GroupBox1.Controls.Add(Me.Cmb_CustomerID)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Dtp_AppointmentDate)
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Controls.Add(Me.Cmb_barberID)
        Me.GroupBox1.Controls.Add(Me.Cmb_AvalableTimeID)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.Label15)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'Gb_Details
        '
        Me.Gb_Details.Controls.Add(Me.Btn_addProducts)
        Me.Gb_Details.Controls.Add(Me.Gb_Calc)
        Me.Gb_Details.Controls.Add(Me.Btn_Delete)
        Me.Gb_Details.Controls.Add(Me.gv_data)
        resources.ApplyResources(Me.Gb_Details, "Gb_Details")
        Me.Gb_Details.Name = "Gb_Details"
        Me.Gb_Details.TabStop = False
        '
        'Btn_addProducts
        '
        resources.ApplyResources(Me.Btn_addProducts, "Btn_addProducts")
        Me.Btn_addProducts.BackColor = System.Drawing.Color.FromArgb(CType(CType(12, Byte), Integer), CType(CType(126, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.Btn_addProducts.ForeColor = System.Drawing.Color.White
        Me.Btn_addProducts.Image = My.Resources.Resources.View
        Me.Btn_addProducts.Name = "Btn_addProducts"
        Me.Btn_addProducts.UseVisualStyleBackColor = False
        '
        'Gb_Calc
        '
        Me.Gb_Calc.BackColor = System.Drawing.Color.Transparent
        Me.Gb_Calc.Controls.Add(Me.Btn_HideCalc)
        Me.Gb_Calc.Controls.Add(Me.txt_Calc)
        Me.Gb_Calc.Controls.Add(Me.Btn_Seven)
        Me.Gb_Calc.Controls.Add(Me.Btn_Dot)
        Me.Gb_Calc.Controls.Add(Me.Btn_nine)
        Me.Gb_Calc.Controls.Add(Me.Btn_Zero)
        Me.Gb_Calc.Controls.Add(Me.Btn_eight)
        Me.Gb_Calc.Controls.Add(Me.Btn_Done)
        Me.Gb_Calc.Controls.Add(Me.Btn_Five)
        Me.Gb_Calc.Controls.Add(Me.Btn_BackSpace)
        Me.Gb_Calc.Controls.Add(Me.Btn_Four)
        Me.Gb_Calc.Controls.Add(Me.Btn_Three)
        Me.Gb_Calc.Controls.Add(Me.Btn_Two)
        Me.Gb_Calc.Controls.Add(Me.Btn_One)
        Me.Gb_Calc.Controls.Add(Me.Btn_Six)
        Me.Gb_Calc.ForeColor = System.Drawing.Color.Navy
        resources.ApplyResources(Me.Gb_Calc, "Gb_Calc")
        Me.Gb_Calc.Name = "Gb_Calc"
        Me.Gb_Calc.TabStop = False
        '
        'Btn_HideCalc
        '
        resources.ApplyResources(Me.Btn_HideCalc, "Btn_HideCalc")
        Me.Btn_HideCalc.BackColor = System.Drawing.Color.Transparent
        Me.Btn_HideCalc.BackgroundImage = My.Resources.Resources.Close
        Me.Btn_HideCalc.ForeColor = System.Drawing.Color.White
        Me.Btn_HideCalc.Name = "Btn_HideCalc"
        Me.Btn_HideCalc.UseVisualStyleBackColor = False
        '
        'txt_Calc
        '
        resources.ApplyResources(Me.txt_Calc, "txt_Calc")
        Me.txt_Calc.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.txt_Calc.Name = "txt_Calc"
        '
        'Btn_Seven
        '
        resources.ApplyResources(Me.Btn_Seven, "Btn_Seven")
        Me.Btn_Seven.BackColor = System.Drawing.Color.Indigo
        Me.Btn_Seven.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.Btn_Seven.ForeColor = System.Drawing.Color.White
        Me.Btn_Seven.Name = "Btn_Seven"
        Me.Btn_Seven.UseVisualStyleBackColor = False
        '
        'Btn_Dot
        '
        resources.ApplyResources(Me.Btn_Dot, "Btn_Dot")
        Me.Btn_Dot.BackColor = System.Drawing.Color.Indigo
        Me.Btn_Dot.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.Btn_Dot.ForeColor = System.Drawing.Color.White
        Me.Btn_Dot.Name = "Btn_Dot"
        Me.Btn_Dot.UseVisualStyleBackColor = False
        '
        'Btn_nine
        '
        resources.ApplyResources(Me.Btn_nine, "Btn_nine")
        Me.Btn_nine.BackColor = System.Drawing.Color.Indigo
        Me.Btn_nine.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.Btn_nine.ForeColor = System.Drawing.Color.White
        Me.Btn_nine.Name = "Btn_nine"
        Me.Btn_nine.UseVisualStyleBackColor = False
        '
        'Btn_Zero
        '
        resources.ApplyResources(Me.Btn_Zero, "Btn_Zero")
        Me.Btn_Zero.BackColor = System.Drawing.Color.Indigo
        Me.Btn_Zero.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.Btn_Zero.ForeColor = System.Drawing.Color.White
        Me.Btn_Zero.Name = "Btn_Zero"
        Me.Btn_Zero.UseVisualStyleBackColor = False
        '
        'Btn_eight
        '
        resources.ApplyResources(Me.Btn_eight, "Btn_eight")
        Me.Btn_eight.BackColor = System.Drawing.Color.Indigo
        Me.Btn_eight.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.Btn_eight.ForeColor = System.Drawing.Color.White
        Me.Btn_eight.Name = "Btn_eight"
        Me.Btn_eight.UseVisualStyleBackColor = False
        '
        'Btn_Done
        '
        resources.ApplyResources(Me.Btn_Done, "Btn_Done")
        Me.Btn_Done.BackColor = System.Drawing.Color.FromArgb(CType(CType(12, Byte), Integer), CType(CType(126, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.Btn_Done.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.Btn_Done.ForeColor = System.Drawing.Color.White
        Me.Btn_Done.Image = My.Resources.Resources.okNew___Copy
        Me.Btn_Done.Name = "Btn_Done"
        Me.Btn_Done.UseVisualStyleBackColor = False
        '
        'Btn_Five
        '
        resources.ApplyResources(Me.Btn_Five, "Btn_Five")
        Me.Btn_Five.BackColor = System.Drawing.Color.Indigo
        Me.Btn_Five.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.Btn_Five.ForeColor = System.Drawing.Color.White
        Me.Btn_Five.Name = "Btn_Five"
        Me.Btn_Five.UseVisualStyleBackColor = False
        '
        'Btn_BackSpace
        '
        resources.ApplyResources(Me.Btn_BackSpace, "Btn_BackSpace")
        Me.Btn_BackSpace.BackColor = System.Drawing.Color.FromArgb(CType(CType(12, Byte), Integer), CType(CType(126, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.Btn_BackSpace.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.Btn_BackSpace.ForeColor = System.Drawing.Color.White
        Me.Btn_BackSpace.Image = My.Resources.Resources.backspaceNew
        Me.Btn_BackSpace.Name = "Btn_BackSpace"
        Me.Btn_BackSpace.UseVisualStyleBackColor = False
        '
        'Btn_Four
        '
        resources.ApplyResources(Me.Btn_Four, "Btn_Four")
        Me.Btn_Four.BackColor = System.Drawing.Color.Indigo
        Me.Btn_Four.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.Btn_Four.ForeColor = System.Drawing.Color.White
        Me.Btn_Four.Name = "Btn_Four"
        Me.Btn_Four.UseVisualStyleBackColor = False
        '
        'Btn_Three
        '
        resources.ApplyResources(Me.Btn_Three, "Btn_Three")
        Me.Btn_Three.BackColor = System.Drawing.Color.Indigo
        Me.Btn_Three.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.Btn_Three.ForeColor = System.Drawing.Color.White
        Me.Btn_Three.Name = "Btn_Three"
        Me.Btn_Three.UseVisualStyleBackColor = False
        '
        'Btn_Two
        '
        resources.ApplyResources(Me.Btn_Two, "Btn_Two")
        Me.Btn_Two.BackColor = System.Drawing.Color.Indigo
        Me.Btn_Two.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.Btn_Two.ForeColor = System.Drawing.Color.White
        Me.Btn_Two.Name = "Btn_Two"
        Me.Btn_Two.UseVisualStyleBackColor = False
        '
        'Btn_One
        '
        resources.ApplyResources(Me.Btn_One, "Btn_One")
        Me.Btn_One.BackColor = System.Drawing.Color.Indigo
        Me.Btn_One.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.Btn_One.ForeColor = System.Drawing.Color.White
        Me.Btn_One.Name = "Btn_One"
        Me.Btn_One.UseVisualStyleBackColor = False
        '
        'Btn_Six
        '
        resources.ApplyResources(Me.Btn_Six, "Btn_Six")
        Me.Btn_Six.BackColor = System.Drawing.Color.Indigo
        Me.Btn_Six.FlatAppearance.BorderColor = System.Drawing.Color.Gray
        Me.Btn_Six.ForeColor = System.Drawing.Color.White
        Me.Btn_Six.Name = "Btn_Six"
        Me.Btn_Six.UseVisualStyleBackColor = False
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
        DataGridViewCellStyle43.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle43.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle43.Font = New System.Drawing.Font("Times New Roman", 10.0!, System.Drawing.FontStyle.Bold)
        DataGridViewCellStyle43.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gv_data.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle43
        Me.gv_data.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.gv_data.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.gv_data.BackgroundColor = System.Drawing.Color.White
        Me.gv_data.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.gv_data.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.gv_data.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle44.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle44.BackColor = System.Drawing.Color.Indigo
        DataGridViewCellStyle44.Font = New System.Drawing.Font("Times New Roman", 10.0!, System.Drawing.FontStyle.Bold)
        DataGridViewCellStyle44.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle44.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle44.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle44.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gv_data.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle44
        Me.gv_data.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gv_data.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Col_Item, Me.Col_Check, Me.Col_ID, Me.Col_Barcode, Me.Col_ItemName, Me.Col_SellPrice, Me.Col_Qty, Me.Col_ReurnQty, Me.Col_Total, Me.Col_Tax, Me.Col_TaxValue, Me.Col_Cost, Me.Col_DiscountPer, Me.Col_DisVal, Me.Col_GroupID, Me.Col_SInvoiceID, Me.Col_SPrintNo, Me.Col_SBranchID, Me.Col_Price, Me.Col_ProductCost, Me.Col_TaxPer, Me.Col_serial, Me.Col_PtoductsDesc, Me.Col_ServicePer, Me.Col_IndexRow, Me.Col_OfferQty, Me.Col_OfferPrice, Me.Col_Recycle})
        DataGridViewCellStyle45.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle45.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle45.Font = New System.Drawing.Font("Times New Roman", 10.0!, System.Drawing.FontStyle.Bold)
        DataGridViewCellStyle45.ForeColor = System.Drawing.Color.Navy
        DataGridViewCellStyle45.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        DataGridViewCellStyle45.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(12, Byte), Integer), CType(CType(126, Byte), Integer), CType(CType(175, Byte), Integer))
        DataGridViewCellStyle45.SelectionForeColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle45.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gv_data.DefaultCellStyle = DataGridViewCellStyle45
        resources.ApplyResources(Me.gv_data, "gv_data")
        Me.gv_data.EnableHeadersVisualStyles = False
        Me.gv_data.GridColor = System.Drawing.Color.LightCyan
        Me.gv_data.MultiSelect = False
        Me.gv_data.Name = "gv_data"
        DataGridViewCellStyle46.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle46.BackColor = System.Drawing.SystemColors.InactiveBorder
        DataGridViewCellStyle46.Font = New System.Drawing.Font("Times New Roman", 10.0!, System.Drawing.FontStyle.Bold)
        DataGridViewCellStyle46.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle46.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle46.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle46.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gv_data.RowHeadersDefaultCellStyle = DataGridViewCellStyle46
        Me.gv_data.RowHeadersVisible = False
        DataGridViewCellStyle47.Font = New System.Drawing.Font("Times New Roman", 10.0!, System.Drawing.FontStyle.Bold)
        DataGridViewCellStyle47.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gv_data.RowsDefaultCellStyle = DataGridViewCellStyle47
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
        'Col_Check
        '
        Me.Col_Check.DataPropertyName = "IsReturnCheck"
        DataGridViewCellStyle48.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle48.Font = New System.Drawing.Font("Tahoma", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle48.NullValue = False
        Me.Col_Check.DefaultCellStyle = DataGridViewCellStyle48
        Me.Col_Check.FillWeight = 35.0!
        resources.ApplyResources(Me.Col_Check, "Col_Check")
        Me.Col_Check.Name = "Col_Check"
        '
        'Col_ID
        '
        Me.Col_ID.DataPropertyName = "ID"
        Me.Col_ID.FillWeight = 20.0!
        resources.ApplyResources(Me.Col_ID, "Col_ID")
        Me.Col_ID.Name = "Col_ID"
        Me.Col_ID.ReadOnly = True
        '
        'Col_Barcode
        '
        Me.Col_Barcode.DataPropertyName = "ProductBarcode"
        resources.ApplyResources(Me.Col_Barcode, "Col_Barcode")
        Me.Col_Barcode.Name = "Col_Barcode"
        Me.Col_Barcode.ReadOnly = True
        '
        'Col_ItemName
        '
        Me.Col_ItemName.DataPropertyName = "ItemName"
        Me.Col_ItemName.FillWeight = 150.0!
        resources.ApplyResources(Me.Col_ItemName, "Col_ItemName")
        Me.Col_ItemName.Name = "Col_ItemName"
        Me.Col_ItemName.ReadOnly = True
        '
        'Col_SellPrice
        '
        Me.Col_SellPrice.DataPropertyName = "SellPrice"
        DataGridViewCellStyle49.NullValue = Nothing
        Me.Col_SellPrice.DefaultCellStyle = DataGridViewCellStyle49
        Me.Col_SellPrice.FillWeight = 80.0!
        resources.ApplyResources(Me.Col_SellPrice, "Col_SellPrice")
        Me.Col_SellPrice.Name = "Col_SellPrice"
        Me.Col_SellPrice.ReadOnly = True
        '
        'Col_Qty
        '
        Me.Col_Qty.DataPropertyName = "Qty"
        DataGridViewCellStyle50.NullValue = Nothing
        Me.Col_Qty.DefaultCellStyle = DataGridViewCellStyle50
        resources.ApplyResources(Me.Col_Qty, "Col_Qty")
        Me.Col_Qty.Name = "Col_Qty"
        Me.Col_Qty.ReadOnly = True
        '
        'Col_ReurnQty
        '
        Me.Col_ReurnQty.DataPropertyName = "ReurnQty"
        DataGridViewCellStyle51.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle51.Format = "N3"
        DataGridViewCellStyle51.NullValue = "0"
        Me.Col_ReurnQty.DefaultCellStyle = DataGridViewCellStyle51
        resources.ApplyResources(Me.Col_ReurnQty, "Col_ReurnQty")
        Me.Col_ReurnQty.Name = "Col_ReurnQty"
        Me.Col_ReurnQty.ReadOnly = True
        '
        'Col_Total
        '
        Me.Col_Total.DataPropertyName = "Total"
        DataGridViewCellStyle52.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle52.NullValue = Nothing
        Me.Col_Total.DefaultCellStyle = DataGridViewCellStyle52
        resources.ApplyResources(Me.Col_Total, "Col_Total")
        Me.Col_Total.Name = "Col_Total"
        Me.Col_Total.ReadOnly = True
        '
        'Col_Tax
        '
        Me.Col_Tax.DataPropertyName = "Tax"
        DataGridViewCellStyle53.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle53.Format = "N3"
        Me.Col_Tax.DefaultCellStyle = DataGridViewCellStyle53
        resources.ApplyResources(Me.Col_Tax, "Col_Tax")
        Me.Col_Tax.Name = "Col_Tax"
        Me.Col_Tax.ReadOnly = True
        '
        'Col_TaxValue
        '
        Me.Col_TaxValue.DataPropertyName = "TaxValue"
        DataGridViewCellStyle54.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle54.Format = "N3"
        Me.Col_TaxValue.DefaultCellStyle = DataGridViewCellStyle54
        resources.ApplyResources(Me.Col_TaxValue, "Col_TaxValue")
        Me.Col_TaxValue.Name = "Col_TaxValue"
        Me.Col_TaxValue.ReadOnly = True
        '
        'Col_Cost
        '
        Me.Col_Cost.DataPropertyName = "Cost"
        resources.ApplyResources(Me.Col_Cost, "Col_Cost")
        Me.Col_Cost.Name = "Col_Cost"
        Me.Col_Cost.ReadOnly = True
        '
        'Col_DiscountPer
        '
        Me.Col_DiscountPer.DataPropertyName = "DiscountPer"
        DataGridViewCellStyle55.NullValue = "0"
        Me.Col_DiscountPer.DefaultCellStyle = DataGridViewCellStyle55
        resources.ApplyResources(Me.Col_DiscountPer, "Col_DiscountPer")
        Me.Col_DiscountPer.Name = "Col_DiscountPer"
        '
        'Col_DisVal
        '
        Me.Col_DisVal.DataPropertyName = "DisVal"
        resources.ApplyResources(Me.Col_DisVal, "Col_DisVal")
        Me.Col_DisVal.Name = "Col_DisVal"
        '
        'Col_GroupID
        '
        Me.Col_GroupID.DataPropertyName = "GroupID"
        resources.ApplyResources(Me.Col_GroupID, "Col_GroupID")
        Me.Col_GroupID.Name = "Col_GroupID"
        '
        'Col_SInvoiceID
        '
        Me.Col_SInvoiceID.DataPropertyName = "SInvoiceID"
        resources.ApplyResources(Me.Col_SInvoiceID, "Col_SInvoiceID")
        Me.Col_SInvoiceID.Name = "Col_SInvoiceID"
        '
        'Col_SPrintNo
        '
        Me.Col_SPrintNo.DataPropertyName = "SPrintNo"
        resources.ApplyResources(Me.Col_SPrintNo, "Col_SPrintNo")
        Me.Col_SPrintNo.Name = "Col_SPrintNo"
        '
        'Col_SBranchID
        '
        Me.Col_SBranchID.DataPropertyName = "SBranchID"
        resources.ApplyResources(Me.Col_SBranchID, "Col_SBranchID")
        Me.Col_SBranchID.Name = "Col_SBranchID"
        '
        'Col_Price
        '
        Me.Col_Price.DataPropertyName = "Price"
        resources.ApplyResources(Me.Col_Price, "Col_Price")
        Me.Col_Price.Name = "Col_Price"
        '
        'Col_ProductCost
        '
        Me.Col_ProductCost.DataPropertyName = "ProductCost"
        resources.ApplyResources(Me.Col_ProductCost, "Col_ProductCost")
        Me.Col_ProductCost.Name = "Col_ProductCost"
        '
        'Col_TaxPer
        '
        Me.Col_TaxPer.DataPropertyName = "TaxPer"
        resources.ApplyResources(Me.Col_TaxPer, "Col_TaxPer")
        Me.Col_TaxPer.Name = "Col_TaxPer"
        '
        'Col_serial
        '
        Me.Col_serial.DataPropertyName = "serial"
        resources.ApplyResources(Me.Col_serial, "Col_serial")
        Me.Col_serial.Name = "Col_serial"
        '
        'Col_PtoductsDesc
        '
        Me.Col_PtoductsDesc.DataPropertyName = "PtoductsDesc"
        resources.ApplyResources(Me.Col_PtoductsDesc, "Col_PtoductsDesc")
        Me.Col_PtoductsDesc.Name = "Col_PtoductsDesc"
        '
        'Col_ServicePer
        '
        Me.Col_ServicePer.DataPropertyName = "ServicePer"
        resources.ApplyResources(Me.Col_ServicePer, "Col_ServicePer")
        Me.Col_ServicePer.Name = "Col_ServicePer"
        '
        'Col_IndexRow
        '
        Me.Col_IndexRow.DataPropertyName = "IndexRow"
        resources.ApplyResources(Me.Col_IndexRow, "Col_IndexRow")
        Me.Col_IndexRow.Name = "Col_IndexRow"
        '
        'Col_OfferQty
        '
        Me.Col_OfferQty.DataPropertyName = "OfferQty"
        resources.ApplyResources(Me.Col_OfferQty, "Col_OfferQty")
        Me.Col_OfferQty.Name = "Col_OfferQty"
        '
        'Col_OfferPrice
        '
        Me.Col_OfferPrice.DataPropertyName = "OfferPrice"
        resources.ApplyResources(Me.Col_OfferPrice, "Col_OfferPrice")
        Me.Col_OfferPrice.Name = "Col_OfferPrice"
        '
        'Col_Recycle
        '
        Me.Col_Recycle.DataPropertyName = "Recycle"
        resources.ApplyResources(Me.Col_Recycle, "Col_Recycle")
        Me.Col_Recycle.Name = "Col_Recycle"
        '
        'Cmb_CustomerID
        '
        resources.ApplyResources(Me.Cmb_CustomerID, "Cmb_CustomerID")
        Me.Cmb_CustomerID.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.Cmb_CustomerID.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.Cmb_CustomerID.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.Cmb_CustomerID.FormattingEnabled = True
        Me.Cmb_CustomerID.Name = "Cmb_CustomerID"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.BackColor = System.Drawing.Color.Green
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label1.ForeColor = System.Drawing.Color.Navy
        Me.Label1.Name = "Label1"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label2.ForeColor = System.Drawing.Color.Navy
        Me.Label2.Name = "Label2"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label3.ForeColor = System.Drawing.Color.Navy
        Me.Label3.Name = "Label3"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.BackColor = System.Drawing.Color.Gray
        Me.Label4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label4.ForeColor = System.Drawing.Color.Navy
        Me.Label4.Name = "Label4"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label5.ForeColor = System.Drawing.Color.Navy
        Me.Label5.Name = "Label5"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.BackColor = System.Drawing.Color.Red
        Me.Label7.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label7.ForeColor = System.Drawing.Color.Navy
        Me.Label7.Name = "Label7"
        '
        'Frm_Appointment
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox9)
        Me.Controls.Add(Me.TV_Data)
        Me.Controls.Add(Me.GroupBox5)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.Name = "Frm_Appointment"
        Me.Controls.SetChildIndex(Me.GroupBox5, 0)
        Me.Controls.SetChildIndex(Me.TV_Data, 0)
        Me.Controls.SetChildIndex(Me.GroupBox9, 0)
        Me.Controls.SetChildIndex(Me.GroupBox1, 0)
        Me.Controls.SetChildIndex(Me.lbl_Error, 0)
        Me.GroupBox5.ResumeLayout(False)
        CType(Me.FileSystemWatcher1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox9.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Gb_Details.ResumeLayout(False)
        Me.Gb_Calc.ResumeLayout(False)
        Me.Gb_Calc.PerformLayout()
        CType(Me.gv_data, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TV_Data As TreeView
    Friend WithEvents Label6 As Label
    Friend WithEvents Dtp_AppointmentDate As DateTimePicker
    Friend WithEvents Label13 As Label
    Friend WithEvents OpenFileDialog1 As OpenFileDialog
    Friend WithEvents Cmb_barberID As ComboBox
    Friend WithEvents Label9 As Label
    Friend WithEvents Cmb_AvalableTimeID As ComboBox
    Friend WithEvents Label15 As Label
    Friend WithEvents DataGridViewImageColumn1 As DataGridViewImageColumn
    Friend WithEvents Timer1 As Timer
    Friend WithEvents Label21 As Label
    Public WithEvents Button2 As Button
    Friend WithEvents GroupBox5 As GroupBox
    Friend WithEvents FileSystemWatcher1 As IO.FileSystemWatcher
    Friend WithEvents ImageList1 As ImageList
    Friend WithEvents GroupBox9 As GroupBox
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents Btn_Add As ToolStripButton
    Friend WithEvents ToolStripLabel1 As ToolStripLabel
    Friend WithEvents Btn_Edit As ToolStripButton
    Friend WithEvents ToolStripLabel2 As ToolStripLabel
    Friend WithEvents Btn_Cancel As ToolStripButton
    Friend WithEvents ToolStripLabel3 As ToolStripLabel
    Friend WithEvents Btn_Refresh As ToolStripButton
    Friend WithEvents miniToolStrip As ToolStrip
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents Cmb_CustomerID As ComboBox
    Friend WithEvents Gb_Details As GroupBox
    Friend WithEvents gv_data As DataGridView
    Friend WithEvents Col_Item As DataGridViewImageColumn
    Friend WithEvents Col_Check As DataGridViewCheckBoxColumn
    Friend WithEvents Col_ID As DataGridViewTextBoxColumn
    Friend WithEvents Col_Barcode As DataGridViewTextBoxColumn
    Friend WithEvents Col_ItemName As DataGridViewTextBoxColumn
    Friend WithEvents Col_SellPrice As DataGridViewTextBoxColumn
    Friend WithEvents Col_Qty As DataGridViewTextBoxColumn
    Friend WithEvents Col_ReurnQty As DataGridViewTextBoxColumn
    Friend WithEvents Col_Total As DataGridViewTextBoxColumn
    Friend WithEvents Col_Tax As DataGridViewTextBoxColumn
    Friend WithEvents Col_TaxValue As DataGridViewTextBoxColumn
    Friend WithEvents Col_Cost As DataGridViewTextBoxColumn
    Friend WithEvents Col_DiscountPer As DataGridViewTextBoxColumn
    Friend WithEvents Col_DisVal As DataGridViewTextBoxColumn
    Friend WithEvents Col_GroupID As DataGridViewTextBoxColumn
    Friend WithEvents Col_SInvoiceID As DataGridViewTextBoxColumn
    Friend WithEvents Col_SPrintNo As DataGridViewTextBoxColumn
    Friend WithEvents Col_SBranchID As DataGridViewTextBoxColumn
    Friend WithEvents Col_Price As DataGridViewTextBoxColumn
    Friend WithEvents Col_ProductCost As DataGridViewTextBoxColumn
    Friend WithEvents Col_TaxPer As DataGridViewTextBoxColumn
    Friend WithEvents Col_serial As DataGridViewTextBoxColumn
    Friend WithEvents Col_PtoductsDesc As DataGridViewTextBoxColumn
    Friend WithEvents Col_ServicePer As DataGridViewTextBoxColumn
    Friend WithEvents Col_IndexRow As DataGridViewTextBoxColumn
    Friend WithEvents Col_OfferQty As DataGridViewTextBoxColumn
    Friend WithEvents Col_OfferPrice As DataGridViewTextBoxColumn
    Friend WithEvents Col_Recycle As DataGridViewTextBoxColumn
    Friend WithEvents Btn_Delete As Button
    Friend WithEvents Btn_addProducts As Button
    Friend WithEvents Gb_Calc As GroupBox
    Friend WithEvents Btn_HideCalc As Button
    Friend WithEvents txt_Calc As TextBox
    Friend WithEvents Btn_Seven As Button
    Friend WithEvents Btn_Dot As Button
    Friend WithEvents Btn_nine As Button
    Friend WithEvents Btn_Zero As Button
    Friend WithEvents Btn_eight As Button
    Friend WithEvents Btn_Done As Button
    Friend WithEvents Btn_Five As Button
    Friend WithEvents Btn_BackSpace As Button
    Friend WithEvents Btn_Four As Button
    Friend WithEvents Btn_Three As Button
    Friend WithEvents Btn_Two As Button
    Friend WithEvents Btn_One As Button
    Friend WithEvents Btn_Six As Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
End Class
