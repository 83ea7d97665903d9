<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_SearchInvoicePurchase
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_SearchInvoicePurchase))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Dtp_EndDate = New System.Windows.Forms.DateTimePicker()
        Me.RB_InvoiceWithTax = New System.Windows.Forms.RadioButton()
        Me.RB_InvoiceWithoutTax = New System.Windows.Forms.RadioButton()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Txt_InvoiceNoSearch = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Dtp_StartDate = New System.Windows.Forms.DateTimePicker()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.gv_data = New System.Windows.Forms.DataGridView()
        Me.Col_InvoiceID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_InvoiceDate = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_InvoiceTime = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_UserName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_SupplierName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Print = New System.Windows.Forms.DataGridViewImageColumn()
        Me.Col_UserID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_CompanyID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_BranchID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_StoreID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_SupplierID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Year = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_PurchaseTypeID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_TotalValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_ChangeValue = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_PointNo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_InvoiceWithTax = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Col_SupplierInvoiceNumber = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Recycle = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Note = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_ReceivedStore = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_PrintNo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_CurrancyID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_CoinType = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Btn_Close = New System.Windows.Forms.Button()
        Me.DataGridViewImageColumn1 = New System.Windows.Forms.DataGridViewImageColumn()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.gv_data, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'lbl_Error
        '
        resources.ApplyResources(Me.lbl_Error, "lbl_Error")
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Panel1)
        Me.GroupBox1.Controls.Add(Me.Dtp_EndDate)
        Me.GroupBox1.Controls.Add(Me.RB_InvoiceWithTax)
        Me.GroupBox1.Controls.Add(Me.RB_InvoiceWithoutTax)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.Txt_InvoiceNoSearch)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Dtp_StartDate)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'Panel1
        '
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Panel1.Name = "Panel1"
        '
        'Dtp_EndDate
        '
        resources.ApplyResources(Me.Dtp_EndDate, "Dtp_EndDate")
        Me.Dtp_EndDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.Dtp_EndDate.Name = "Dtp_EndDate"
        '
        'RB_InvoiceWithTax
        '
        resources.ApplyResources(Me.RB_InvoiceWithTax, "RB_InvoiceWithTax")
        Me.RB_InvoiceWithTax.Name = "RB_InvoiceWithTax"
        Me.RB_InvoiceWithTax.UseVisualStyleBackColor = True
        '
        'RB_InvoiceWithoutTax
        '
        resources.ApplyResources(Me.RB_InvoiceWithoutTax, "RB_InvoiceWithoutTax")
        Me.RB_InvoiceWithoutTax.Checked = True
        Me.RB_InvoiceWithoutTax.Name = "RB_InvoiceWithoutTax"
        Me.RB_InvoiceWithoutTax.TabStop = True
        Me.RB_InvoiceWithoutTax.UseVisualStyleBackColor = True
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'Txt_InvoiceNoSearch
        '
        resources.ApplyResources(Me.Txt_InvoiceNoSearch, "Txt_InvoiceNoSearch")
        Me.Txt_InvoiceNoSearch.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Txt_InvoiceNoSearch.Name = "Txt_InvoiceNoSearch"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'Dtp_StartDate
        '
        resources.ApplyResources(Me.Dtp_StartDate, "Dtp_StartDate")
        Me.Dtp_StartDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.Dtp_StartDate.Name = "Dtp_StartDate"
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
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Times New Roman", 12.0!)
        Me.gv_data.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.gv_data.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.gv_data.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.gv_data.BackgroundColor = System.Drawing.Color.White
        Me.gv_data.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.gv_data.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.gv_data.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.Indigo
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Times New Roman", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.White
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gv_data.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.gv_data.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gv_data.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Col_InvoiceID, Me.Col_InvoiceDate, Me.Col_InvoiceTime, Me.Col_UserName, Me.Col_SupplierName, Me.Col_Print, Me.Col_UserID, Me.Col_CompanyID, Me.Col_BranchID, Me.Col_StoreID, Me.Col_SupplierID, Me.Col_Year, Me.Col_PurchaseTypeID, Me.Col_TotalValue, Me.Col_ChangeValue, Me.Col_PointNo, Me.Col_InvoiceWithTax, Me.Col_SupplierInvoiceNumber, Me.Col_Recycle, Me.Col_Note, Me.Col_ReceivedStore, Me.Col_PrintNo, Me.Col_CurrancyID, Me.Col_CoinType})
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Times New Roman", 12.0!)
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.Padding = New System.Windows.Forms.Padding(0, 4, 0, 4)
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.Color.FromArgb(CType(CType(12, Byte), Integer), CType(CType(126, Byte), Integer), CType(CType(175, Byte), Integer))
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.Color.WhiteSmoke
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.gv_data.DefaultCellStyle = DataGridViewCellStyle3
        resources.ApplyResources(Me.gv_data, "gv_data")
        Me.gv_data.EnableHeadersVisualStyles = False
        Me.gv_data.GridColor = System.Drawing.Color.LightCyan
        Me.gv_data.MultiSelect = False
        Me.gv_data.Name = "gv_data"
        Me.gv_data.ReadOnly = True
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.InactiveBorder
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Gabriola", 12.0!)
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gv_data.RowHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.gv_data.RowHeadersVisible = False
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Tahoma", 9.75!)
        Me.gv_data.RowsDefaultCellStyle = DataGridViewCellStyle5
        Me.gv_data.RowTemplate.DefaultCellStyle.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gv_data.RowTemplate.Height = 30
        Me.gv_data.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.gv_data.StandardTab = True
        '
        'Col_InvoiceID
        '
        Me.Col_InvoiceID.DataPropertyName = "InvoiceID"
        resources.ApplyResources(Me.Col_InvoiceID, "Col_InvoiceID")
        Me.Col_InvoiceID.Name = "Col_InvoiceID"
        Me.Col_InvoiceID.ReadOnly = True
        '
        'Col_InvoiceDate
        '
        Me.Col_InvoiceDate.DataPropertyName = "InvoiceDate"
        resources.ApplyResources(Me.Col_InvoiceDate, "Col_InvoiceDate")
        Me.Col_InvoiceDate.Name = "Col_InvoiceDate"
        Me.Col_InvoiceDate.ReadOnly = True
        '
        'Col_InvoiceTime
        '
        Me.Col_InvoiceTime.DataPropertyName = "InvoiceTime"
        DataGridViewCellStyle6.Format = "T"
        DataGridViewCellStyle6.NullValue = Nothing
        Me.Col_InvoiceTime.DefaultCellStyle = DataGridViewCellStyle6
        resources.ApplyResources(Me.Col_InvoiceTime, "Col_InvoiceTime")
        Me.Col_InvoiceTime.Name = "Col_InvoiceTime"
        Me.Col_InvoiceTime.ReadOnly = True
        '
        'Col_UserName
        '
        Me.Col_UserName.DataPropertyName = "UserName"
        resources.ApplyResources(Me.Col_UserName, "Col_UserName")
        Me.Col_UserName.Name = "Col_UserName"
        Me.Col_UserName.ReadOnly = True
        '
        'Col_SupplierName
        '
        Me.Col_SupplierName.DataPropertyName = "SupplierName"
        DataGridViewCellStyle7.Format = "N3"
        DataGridViewCellStyle7.NullValue = Nothing
        Me.Col_SupplierName.DefaultCellStyle = DataGridViewCellStyle7
        resources.ApplyResources(Me.Col_SupplierName, "Col_SupplierName")
        Me.Col_SupplierName.Name = "Col_SupplierName"
        Me.Col_SupplierName.ReadOnly = True
        '
        'Col_Print
        '
        Me.Col_Print.FillWeight = 50.0!
        resources.ApplyResources(Me.Col_Print, "Col_Print")
        Me.Col_Print.Image = My.Resources.Resources.print_icon
        Me.Col_Print.Name = "Col_Print"
        Me.Col_Print.ReadOnly = True
        Me.Col_Print.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Col_Print.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'Col_UserID
        '
        Me.Col_UserID.DataPropertyName = "UserID"
        resources.ApplyResources(Me.Col_UserID, "Col_UserID")
        Me.Col_UserID.Name = "Col_UserID"
        Me.Col_UserID.ReadOnly = True
        '
        'Col_CompanyID
        '
        Me.Col_CompanyID.DataPropertyName = "CompanyID"
        resources.ApplyResources(Me.Col_CompanyID, "Col_CompanyID")
        Me.Col_CompanyID.Name = "Col_CompanyID"
        Me.Col_CompanyID.ReadOnly = True
        '
        'Col_BranchID
        '
        Me.Col_BranchID.DataPropertyName = "BranchID"
        resources.ApplyResources(Me.Col_BranchID, "Col_BranchID")
        Me.Col_BranchID.Name = "Col_BranchID"
        Me.Col_BranchID.ReadOnly = True
        '
        'Col_StoreID
        '
        Me.Col_StoreID.DataPropertyName = "StoreID"
        resources.ApplyResources(Me.Col_StoreID, "Col_StoreID")
        Me.Col_StoreID.Name = "Col_StoreID"
        Me.Col_StoreID.ReadOnly = True
        '
        'Col_SupplierID
        '
        Me.Col_SupplierID.DataPropertyName = "SupplierID"
        resources.ApplyResources(Me.Col_SupplierID, "Col_SupplierID")
        Me.Col_SupplierID.Name = "Col_SupplierID"
        Me.Col_SupplierID.ReadOnly = True
        '
        'Col_Year
        '
        Me.Col_Year.DataPropertyName = "Year"
        resources.ApplyResources(Me.Col_Year, "Col_Year")
        Me.Col_Year.Name = "Col_Year"
        Me.Col_Year.ReadOnly = True
        '
        'Col_PurchaseTypeID
        '
        Me.Col_PurchaseTypeID.DataPropertyName = "PurchaseTypeID"
        resources.ApplyResources(Me.Col_PurchaseTypeID, "Col_PurchaseTypeID")
        Me.Col_PurchaseTypeID.Name = "Col_PurchaseTypeID"
        Me.Col_PurchaseTypeID.ReadOnly = True
        '
        'Col_TotalValue
        '
        Me.Col_TotalValue.DataPropertyName = "TotalValue"
        resources.ApplyResources(Me.Col_TotalValue, "Col_TotalValue")
        Me.Col_TotalValue.Name = "Col_TotalValue"
        Me.Col_TotalValue.ReadOnly = True
        '
        'Col_ChangeValue
        '
        Me.Col_ChangeValue.DataPropertyName = "ChangeValue"
        resources.ApplyResources(Me.Col_ChangeValue, "Col_ChangeValue")
        Me.Col_ChangeValue.Name = "Col_ChangeValue"
        Me.Col_ChangeValue.ReadOnly = True
        '
        'Col_PointNo
        '
        Me.Col_PointNo.DataPropertyName = "PointNo"
        resources.ApplyResources(Me.Col_PointNo, "Col_PointNo")
        Me.Col_PointNo.Name = "Col_PointNo"
        Me.Col_PointNo.ReadOnly = True
        '
        'Col_InvoiceWithTax
        '
        Me.Col_InvoiceWithTax.DataPropertyName = "InvoiceWithTax"
        resources.ApplyResources(Me.Col_InvoiceWithTax, "Col_InvoiceWithTax")
        Me.Col_InvoiceWithTax.Name = "Col_InvoiceWithTax"
        Me.Col_InvoiceWithTax.ReadOnly = True
        Me.Col_InvoiceWithTax.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Col_InvoiceWithTax.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'Col_SupplierInvoiceNumber
        '
        Me.Col_SupplierInvoiceNumber.DataPropertyName = "SupplierInvoiceNumber"
        resources.ApplyResources(Me.Col_SupplierInvoiceNumber, "Col_SupplierInvoiceNumber")
        Me.Col_SupplierInvoiceNumber.Name = "Col_SupplierInvoiceNumber"
        Me.Col_SupplierInvoiceNumber.ReadOnly = True
        '
        'Col_Recycle
        '
        Me.Col_Recycle.DataPropertyName = "Recycle"
        resources.ApplyResources(Me.Col_Recycle, "Col_Recycle")
        Me.Col_Recycle.Name = "Col_Recycle"
        Me.Col_Recycle.ReadOnly = True
        '
        'Col_Note
        '
        Me.Col_Note.DataPropertyName = "Note"
        resources.ApplyResources(Me.Col_Note, "Col_Note")
        Me.Col_Note.Name = "Col_Note"
        Me.Col_Note.ReadOnly = True
        '
        'Col_ReceivedStore
        '
        Me.Col_ReceivedStore.DataPropertyName = "ReceivedStore"
        resources.ApplyResources(Me.Col_ReceivedStore, "Col_ReceivedStore")
        Me.Col_ReceivedStore.Name = "Col_ReceivedStore"
        Me.Col_ReceivedStore.ReadOnly = True
        '
        'Col_PrintNo
        '
        Me.Col_PrintNo.DataPropertyName = "PrintNo"
        resources.ApplyResources(Me.Col_PrintNo, "Col_PrintNo")
        Me.Col_PrintNo.Name = "Col_PrintNo"
        Me.Col_PrintNo.ReadOnly = True
        '
        'Col_CurrancyID
        '
        Me.Col_CurrancyID.DataPropertyName = "CurrancyID"
        resources.ApplyResources(Me.Col_CurrancyID, "Col_CurrancyID")
        Me.Col_CurrancyID.Name = "Col_CurrancyID"
        Me.Col_CurrancyID.ReadOnly = True
        '
        'Col_CoinType
        '
        Me.Col_CoinType.DataPropertyName = "CoinType"
        resources.ApplyResources(Me.Col_CoinType, "Col_CoinType")
        Me.Col_CoinType.Name = "Col_CoinType"
        Me.Col_CoinType.ReadOnly = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Btn_Close)
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'Btn_Close
        '
        resources.ApplyResources(Me.Btn_Close, "Btn_Close")
        Me.Btn_Close.BackColor = System.Drawing.Color.Indigo
        Me.Btn_Close.ForeColor = System.Drawing.Color.White
        Me.Btn_Close.Name = "Btn_Close"
        Me.Btn_Close.UseVisualStyleBackColor = False
        '
        'DataGridViewImageColumn1
        '
        Me.DataGridViewImageColumn1.FillWeight = 50.0!
        resources.ApplyResources(Me.DataGridViewImageColumn1, "DataGridViewImageColumn1")
        Me.DataGridViewImageColumn1.Image = My.Resources.Resources.print_icon
        Me.DataGridViewImageColumn1.Name = "DataGridViewImageColumn1"
        Me.DataGridViewImageColumn1.ReadOnly = True
        Me.DataGridViewImageColumn1.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridViewImageColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'Frm_SearchInvoicePurchase
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ControlBox = False
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "Frm_SearchInvoicePurchase"
        Me.Controls.SetChildIndex(Me.lbl_Error, 0)
        Me.Controls.SetChildIndex(Me.GroupBox1, 0)
        Me.Controls.SetChildIndex(Me.GroupBox3, 0)
        Me.Controls.SetChildIndex(Me.GroupBox2, 0)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.gv_data, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Txt_InvoiceNoSearch As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Dtp_StartDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents gv_data As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Btn_Close As System.Windows.Forms.Button
    Friend WithEvents RB_InvoiceWithTax As System.Windows.Forms.RadioButton
    Friend WithEvents RB_InvoiceWithoutTax As System.Windows.Forms.RadioButton
    Friend WithEvents Dtp_EndDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents DataGridViewImageColumn1 As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents Col_InvoiceID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_InvoiceDate As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_InvoiceTime As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_UserName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_SupplierName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_Print As System.Windows.Forms.DataGridViewImageColumn
    Friend WithEvents Col_UserID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_CompanyID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_BranchID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_StoreID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_SupplierID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_Year As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_PurchaseTypeID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_TotalValue As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_ChangeValue As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_PointNo As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_InvoiceWithTax As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents Col_SupplierInvoiceNumber As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_Recycle As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_Note As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_ReceivedStore As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_PrintNo As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_CurrancyID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_CoinType As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Panel1 As Panel
End Class
