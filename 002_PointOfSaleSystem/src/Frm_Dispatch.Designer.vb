<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Frm_Dispatch
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_Dispatch))
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle16 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle17 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle18 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle19 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle20 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle13 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.gv_Out = New System.Windows.Forms.DataGridView()
        Me.Col_DrivID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_OutDriverName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_OrderCount = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_OutTime = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.btn_OutDetails = New System.Windows.Forms.Button()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.gvOrders = New System.Windows.Forms.DataGridView()
        Me.Col_ID2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_OrderNo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_DAddress = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Time = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Date = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Status = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_DriverID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_DriverName2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_D_OutTime = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_NetTotal = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_CustName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_CustID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_D_PhoneNo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Btn_AddTogv = New System.Windows.Forms.Button()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.gv_Drivers = New System.Windows.Forms.DataGridView()
        Me.Col_ID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_DriverName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Btn_OkD = New System.Windows.Forms.Button()
        Me.Btn_AddD = New System.Windows.Forms.Button()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Btn_Close = New System.Windows.Forms.Button()
        Me.btntips = New System.Windows.Forms.Button()
        Me.lbl_OutCount = New System.Windows.Forms.Label()
        Me.lbl_AvailCount = New System.Windows.Forms.Label()
        Me.lbl_OrderCount = New System.Windows.Forms.Label()
        Me.lbl_NoOrder = New System.Windows.Forms.Label()
        Me.lbl_tCount = New System.Windows.Forms.Label()
        Me.lbl_NoAvailableDriver = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.tiRferesh = New System.Windows.Forms.Timer(Me.components)
        Me.timCheck = New System.Windows.Forms.Timer(Me.components)
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        CType(Me.gv_Out, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox6.SuspendLayout()
        CType(Me.gvOrders, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        CType(Me.gv_Drivers, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.GroupBox5)
        Me.GroupBox2.Controls.Add(Me.GroupBox6)
        Me.GroupBox2.Controls.Add(Me.GroupBox4)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.gv_Out)
        Me.GroupBox5.Controls.Add(Me.btn_OutDetails)
        resources.ApplyResources(Me.GroupBox5, "GroupBox5")
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.TabStop = False
        '
        'gv_Out
        '
        Me.gv_Out.AllowUserToAddRows = False
        Me.gv_Out.AllowUserToDeleteRows = False
        Me.gv_Out.AllowUserToResizeColumns = False
        Me.gv_Out.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gv_Out.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.gv_Out.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.gv_Out.BackgroundColor = System.Drawing.Color.White
        Me.gv_Out.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.gv_Out.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.[SingleHorizontal]
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.GrayText
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.MenuBar
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.White
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.White
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gv_Out.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.gv_Out.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gv_Out.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Col_DrivID, Me.Col_OutDriverName, Me.Col_OrderCount, Me.Col_OutTime})
        resources.ApplyResources(Me.gv_Out, "gv_Out")
        Me.gv_Out.EnableHeadersVisualStyles = False
        Me.gv_Out.Name = "gv_Out"
        Me.gv_Out.ReadOnly = True
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Tahoma", 8.0!)
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gv_Out.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.gv_Out.RowHeadersVisible = False
        Me.gv_Out.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.AutoSizeToDisplayedHeaders
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gv_Out.RowsDefaultCellStyle = DataGridViewCellStyle4
        Me.gv_Out.RowTemplate.Height = 35
        Me.gv_Out.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.gv_Out.TabStop = False
        '
        'Col_DrivID
        '
        Me.Col_DrivID.DataPropertyName = "DriverID"
        resources.ApplyResources(Me.Col_DrivID, "Col_DrivID")
        Me.Col_DrivID.Name = "Col_DrivID"
        Me.Col_DrivID.ReadOnly = True
        '
        'Col_OutDriverName
        '
        Me.Col_OutDriverName.DataPropertyName = "DriverName"
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.Color.Blue
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Col_OutDriverName.DefaultCellStyle = DataGridViewCellStyle5
        Me.Col_OutDriverName.FillWeight = 125.0!
        resources.ApplyResources(Me.Col_OutDriverName, "Col_OutDriverName")
        Me.Col_OutDriverName.Name = "Col_OutDriverName"
        Me.Col_OutDriverName.ReadOnly = True
        '
        'Col_OrderCount
        '
        Me.Col_OrderCount.DataPropertyName = "OrderCount"
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.Color.Blue
        Me.Col_OrderCount.DefaultCellStyle = DataGridViewCellStyle6
        Me.Col_OrderCount.FillWeight = 40.0!
        resources.ApplyResources(Me.Col_OrderCount, "Col_OrderCount")
        Me.Col_OrderCount.Name = "Col_OrderCount"
        Me.Col_OrderCount.ReadOnly = True
        '
        'Col_OutTime
        '
        Me.Col_OutTime.DataPropertyName = "D_OutTime"
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.Color.Blue
        Me.Col_OutTime.DefaultCellStyle = DataGridViewCellStyle7
        Me.Col_OutTime.FillWeight = 47.41374!
        resources.ApplyResources(Me.Col_OutTime, "Col_OutTime")
        Me.Col_OutTime.Name = "Col_OutTime"
        Me.Col_OutTime.ReadOnly = True
        '
        'btn_OutDetails
        '
        Me.btn_OutDetails.BackColor = System.Drawing.Color.IndianRed
        resources.ApplyResources(Me.btn_OutDetails, "btn_OutDetails")
        Me.btn_OutDetails.Name = "btn_OutDetails"
        Me.btn_OutDetails.UseVisualStyleBackColor = False
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.gvOrders)
        Me.GroupBox6.Controls.Add(Me.Btn_AddTogv)
        resources.ApplyResources(Me.GroupBox6, "GroupBox6")
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.TabStop = False
        '
        'gvOrders
        '
        Me.gvOrders.AllowUserToAddRows = False
        Me.gvOrders.AllowUserToDeleteRows = False
        Me.gvOrders.AllowUserToResizeColumns = False
        Me.gvOrders.AllowUserToResizeRows = False
        DataGridViewCellStyle16.BackColor = System.Drawing.Color.White
        Me.gvOrders.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle16
        Me.gvOrders.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.gvOrders.BackgroundColor = System.Drawing.Color.White
        Me.gvOrders.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.gvOrders.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.[SingleHorizontal]
        DataGridViewCellStyle17.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle17.BackColor = System.Drawing.SystemColors.GrayText
        DataGridViewCellStyle17.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle17.ForeColor = System.Drawing.SystemColors.MenuBar
        DataGridViewCellStyle17.SelectionBackColor = System.Drawing.Color.Red
        DataGridViewCellStyle17.SelectionForeColor = System.Drawing.Color.White
        DataGridViewCellStyle17.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gvOrders.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle17
        Me.gvOrders.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gvOrders.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Col_ID2, Me.Col_OrderNo, Me.Col_DAddress, Me.Col_Time, Me.Col_Date, Me.Col_Status, Me.Col_DriverID, Me.Col_DriverName2, Me.Col_D_OutTime, Me.Col_NetTotal, Me.Col_CustName, Me.Col_CustID, Me.Col_D_PhoneNo})
        DataGridViewCellStyle18.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle18.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle18.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle18.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle18.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle18.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle18.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.gvOrders.DefaultCellStyle = DataGridViewCellStyle18
        resources.ApplyResources(Me.gvOrders, "gvOrders")
        Me.gvOrders.EnableHeadersVisualStyles = False
        Me.gvOrders.Name = "gvOrders"
        Me.gvOrders.ReadOnly = True
        DataGridViewCellStyle19.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle19.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle19.Font = New System.Drawing.Font("Tahoma", 8.0!)
        DataGridViewCellStyle19.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle19.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle19.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle19.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gvOrders.RowHeadersDefaultCellStyle = DataGridViewCellStyle19
        Me.gvOrders.RowHeadersVisible = False
        Me.gvOrders.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.AutoSizeToDisplayedHeaders
        DataGridViewCellStyle20.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.gvOrders.RowsDefaultCellStyle = DataGridViewCellStyle20
        Me.gvOrders.RowTemplate.Height = 35
        Me.gvOrders.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.gvOrders.TabStop = False
        '
        'Col_ID2
        '
        Me.Col_ID2.DataPropertyName = "ID"
        resources.ApplyResources(Me.Col_ID2, "Col_ID2")
        Me.Col_ID2.Name = "Col_ID2"
        Me.Col_ID2.ReadOnly = True
        '
        'Col_OrderNo
        '
        Me.Col_OrderNo.DataPropertyName = "OrderNo"
        Me.Col_OrderNo.FillWeight = 50.67001!
        resources.ApplyResources(Me.Col_OrderNo, "Col_OrderNo")
        Me.Col_OrderNo.Name = "Col_OrderNo"
        Me.Col_OrderNo.ReadOnly = True
        '
        'Col_DAddress
        '
        Me.Col_DAddress.DataPropertyName = "D_Address"
        DataGridViewCellStyle12.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Col_DAddress.DefaultCellStyle = DataGridViewCellStyle12
        Me.Col_DAddress.FillWeight = 78.71906!
        resources.ApplyResources(Me.Col_DAddress, "Col_DAddress")
        Me.Col_DAddress.Name = "Col_DAddress"
        Me.Col_DAddress.ReadOnly = True
        '
        'Col_Time
        '
        Me.Col_Time.DataPropertyName = "D_Time"
        Me.Col_Time.FillWeight = 83.02466!
        resources.ApplyResources(Me.Col_Time, "Col_Time")
        Me.Col_Time.Name = "Col_Time"
        Me.Col_Time.ReadOnly = True
        '
        'Col_Date
        '
        Me.Col_Date.DataPropertyName = "D_Date"
        resources.ApplyResources(Me.Col_Date, "Col_Date")
        Me.Col_Date.Name = "Col_Date"
        Me.Col_Date.ReadOnly = True
        '
        'Col_Status
        '
        Me.Col_Status.DataPropertyName = "Status"
        resources.ApplyResources(Me.Col_Status, "Col_Status")
        Me.Col_Status.Name = "Col_Status"
        Me.Col_Status.ReadOnly = True
        '
        'Col_DriverID
        '
        Me.Col_DriverID.DataPropertyName = "DriverID"
        resources.ApplyResources(Me.Col_DriverID, "Col_DriverID")
        Me.Col_DriverID.Name = "Col_DriverID"
        Me.Col_DriverID.ReadOnly = True
        '
        'Col_DriverName2
        '
        Me.Col_DriverName2.DataPropertyName = "DriverName"
        resources.ApplyResources(Me.Col_DriverName2, "Col_DriverName2")
        Me.Col_DriverName2.Name = "Col_DriverName2"
        Me.Col_DriverName2.ReadOnly = True
        '
        'Col_D_OutTime
        '
        Me.Col_D_OutTime.DataPropertyName = "D_OutTime"
        resources.ApplyResources(Me.Col_D_OutTime, "Col_D_OutTime")
        Me.Col_D_OutTime.Name = "Col_D_OutTime"
        Me.Col_D_OutTime.ReadOnly = True
        '
        'Col_NetTotal
        '
        Me.Col_NetTotal.DataPropertyName = "NetTotal"
        resources.ApplyResources(Me.Col_NetTotal, "Col_NetTotal")
        Me.Col_NetTotal.Name = "Col_NetTotal"
        Me.Col_NetTotal.ReadOnly = True
        '
        'Col_CustName
        '
        Me.Col_CustName.DataPropertyName = "CustName"
        resources.ApplyResources(Me.Col_CustName, "Col_CustName")
        Me.Col_CustName.Name = "Col_CustName"
        Me.Col_CustName.ReadOnly = True
        '
        'Col_CustID
        '
        Me.Col_CustID.DataPropertyName = "CustID"
        resources.ApplyResources(Me.Col_CustID, "Col_CustID")
        Me.Col_CustID.Name = "Col_CustID"
        Me.Col_CustID.ReadOnly = True
        '
        'Col_D_PhoneNo
        '
        Me.Col_D_PhoneNo.DataPropertyName = "D_PhoneNo"
        resources.ApplyResources(Me.Col_D_PhoneNo, "Col_D_PhoneNo")
        Me.Col_D_PhoneNo.Name = "Col_D_PhoneNo"
        Me.Col_D_PhoneNo.ReadOnly = True
        '
        'Btn_AddTogv
        '
        Me.Btn_AddTogv.BackColor = System.Drawing.Color.Yellow
        resources.ApplyResources(Me.Btn_AddTogv, "Btn_AddTogv")
        Me.Btn_AddTogv.Name = "Btn_AddTogv"
        Me.Btn_AddTogv.UseVisualStyleBackColor = False
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.gv_Drivers)
        Me.GroupBox4.Controls.Add(Me.Btn_OkD)
        Me.GroupBox4.Controls.Add(Me.Btn_AddD)
        resources.ApplyResources(Me.GroupBox4, "GroupBox4")
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.TabStop = False
        '
        'gv_Drivers
        '
        Me.gv_Drivers.AllowUserToAddRows = False
        Me.gv_Drivers.AllowUserToResizeColumns = False
        Me.gv_Drivers.AllowUserToResizeRows = False
        DataGridViewCellStyle8.BackColor = System.Drawing.Color.White
        Me.gv_Drivers.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle8
        Me.gv_Drivers.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.gv_Drivers.BackgroundColor = System.Drawing.Color.White
        Me.gv_Drivers.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.gv_Drivers.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.[SingleHorizontal]
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle9.BackColor = System.Drawing.SystemColors.GrayText
        DataGridViewCellStyle9.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle9.ForeColor = System.Drawing.SystemColors.MenuBar
        DataGridViewCellStyle9.SelectionBackColor = System.Drawing.Color.Red
        DataGridViewCellStyle9.SelectionForeColor = System.Drawing.Color.White
        DataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gv_Drivers.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle9
        Me.gv_Drivers.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gv_Drivers.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Col_ID, Me.Col_DriverName})
        resources.ApplyResources(Me.gv_Drivers, "gv_Drivers")
        Me.gv_Drivers.EnableHeadersVisualStyles = False
        Me.gv_Drivers.MultiSelect = False
        Me.gv_Drivers.Name = "gv_Drivers"
        Me.gv_Drivers.ReadOnly = True
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle10.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle10.Font = New System.Drawing.Font("Tahoma", 8.0!)
        DataGridViewCellStyle10.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle10.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle10.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle10.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gv_Drivers.RowHeadersDefaultCellStyle = DataGridViewCellStyle10
        Me.gv_Drivers.RowHeadersVisible = False
        Me.gv_Drivers.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.AutoSizeToDisplayedHeaders
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        Me.gv_Drivers.RowsDefaultCellStyle = DataGridViewCellStyle11
        Me.gv_Drivers.RowTemplate.Height = 35
        Me.gv_Drivers.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.gv_Drivers.TabStop = False
        '
        'Col_ID
        '
        Me.Col_ID.DataPropertyName = "ID"
        resources.ApplyResources(Me.Col_ID, "Col_ID")
        Me.Col_ID.Name = "Col_ID"
        Me.Col_ID.ReadOnly = True
        '
        'Col_DriverName
        '
        Me.Col_DriverName.DataPropertyName = "DriverName"
        DataGridViewCellStyle13.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle13.ForeColor = System.Drawing.Color.Blue
        Me.Col_DriverName.DefaultCellStyle = DataGridViewCellStyle13
        Me.Col_DriverName.FillWeight = 47.41374!
        resources.ApplyResources(Me.Col_DriverName, "Col_DriverName")
        Me.Col_DriverName.Name = "Col_DriverName"
        Me.Col_DriverName.ReadOnly = True
        '
        'Btn_OkD
        '
        Me.Btn_OkD.BackColor = System.Drawing.Color.Fuchsia
        resources.ApplyResources(Me.Btn_OkD, "Btn_OkD")
        Me.Btn_OkD.Name = "Btn_OkD"
        Me.Btn_OkD.UseVisualStyleBackColor = False
        '
        'Btn_AddD
        '
        Me.Btn_AddD.BackColor = System.Drawing.Color.LimeGreen
        resources.ApplyResources(Me.Btn_AddD, "Btn_AddD")
        Me.Btn_AddD.Name = "Btn_AddD"
        Me.Btn_AddD.UseVisualStyleBackColor = False
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Btn_Close)
        Me.GroupBox3.Controls.Add(Me.btntips)
        Me.GroupBox3.Controls.Add(Me.lbl_OutCount)
        Me.GroupBox3.Controls.Add(Me.lbl_AvailCount)
        Me.GroupBox3.Controls.Add(Me.lbl_OrderCount)
        Me.GroupBox3.Controls.Add(Me.lbl_NoOrder)
        Me.GroupBox3.Controls.Add(Me.lbl_tCount)
        Me.GroupBox3.Controls.Add(Me.lbl_NoAvailableDriver)
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'Btn_Close
        '
        Me.Btn_Close.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.Btn_Close, "Btn_Close")
        Me.Btn_Close.Name = "Btn_Close"
        Me.Btn_Close.UseVisualStyleBackColor = False
        '
        'btntips
        '
        Me.btntips.BackColor = System.Drawing.Color.BlueViolet
        resources.ApplyResources(Me.btntips, "btntips")
        Me.btntips.Name = "btntips"
        Me.btntips.UseVisualStyleBackColor = False
        '
        'lbl_OutCount
        '
        resources.ApplyResources(Me.lbl_OutCount, "lbl_OutCount")
        Me.lbl_OutCount.ForeColor = System.Drawing.Color.SaddleBrown
        Me.lbl_OutCount.Name = "lbl_OutCount"
        '
        'lbl_AvailCount
        '
        resources.ApplyResources(Me.lbl_AvailCount, "lbl_AvailCount")
        Me.lbl_AvailCount.ForeColor = System.Drawing.Color.MediumVioletRed
        Me.lbl_AvailCount.Name = "lbl_AvailCount"
        '
        'lbl_OrderCount
        '
        resources.ApplyResources(Me.lbl_OrderCount, "lbl_OrderCount")
        Me.lbl_OrderCount.ForeColor = System.Drawing.Color.Blue
        Me.lbl_OrderCount.Name = "lbl_OrderCount"
        '
        'lbl_NoOrder
        '
        resources.ApplyResources(Me.lbl_NoOrder, "lbl_NoOrder")
        Me.lbl_NoOrder.ForeColor = System.Drawing.Color.Blue
        Me.lbl_NoOrder.Name = "lbl_NoOrder"
        '
        'lbl_tCount
        '
        resources.ApplyResources(Me.lbl_tCount, "lbl_tCount")
        Me.lbl_tCount.ForeColor = System.Drawing.Color.SaddleBrown
        Me.lbl_tCount.Name = "lbl_tCount"
        '
        'lbl_NoAvailableDriver
        '
        resources.ApplyResources(Me.lbl_NoAvailableDriver, "lbl_NoAvailableDriver")
        Me.lbl_NoAvailableDriver.ForeColor = System.Drawing.Color.MediumVioletRed
        Me.lbl_NoAvailableDriver.Name = "lbl_NoAvailableDriver"
        '
        'tiRferesh
        '
        Me.tiRferesh.Enabled = True
        Me.tiRferesh.Interval = 25000
        '
        'timCheck
        '
        Me.timCheck.Enabled = True
        Me.timCheck.Interval = 1
        '
        'Frm_Dispatch
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox3)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "Frm_Dispatch"
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        CType(Me.gv_Out, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox6.ResumeLayout(False)
        CType(Me.gvOrders, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox4.ResumeLayout(False)
        CType(Me.gv_Drivers, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Public WithEvents gvOrders As System.Windows.Forms.DataGridView
    Public WithEvents gv_Out As System.Windows.Forms.DataGridView
    Friend WithEvents Btn_AddD As System.Windows.Forms.Button
    Public WithEvents gv_Drivers As System.Windows.Forms.DataGridView
    Friend WithEvents Btn_AddTogv As System.Windows.Forms.Button
    Friend WithEvents Btn_OkD As System.Windows.Forms.Button
    Friend WithEvents lbl_AvailCount As System.Windows.Forms.Label
    Friend WithEvents lbl_OrderCount As System.Windows.Forms.Label
    Friend WithEvents lbl_NoOrder As System.Windows.Forms.Label
    Friend WithEvents lbl_tCount As System.Windows.Forms.Label
    Friend WithEvents lbl_NoAvailableDriver As System.Windows.Forms.Label
    Friend WithEvents lbl_OutCount As System.Windows.Forms.Label
    Friend WithEvents btn_OutDetails As System.Windows.Forms.Button
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Col_DrivID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_OutDriverName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_OrderCount As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_OutTime As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_ID2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_OrderNo As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_DAddress As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_Time As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_Date As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_Status As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_DriverID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_DriverName2 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_D_OutTime As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_NetTotal As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_CustName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_CustID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_D_PhoneNo As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_ID As DataGridViewTextBoxColumn
    Friend WithEvents Col_DriverName As DataGridViewTextBoxColumn
    Friend WithEvents tiRferesh As Timer
    Friend WithEvents timCheck As Timer
    Friend WithEvents btntips As Button
    Friend WithEvents Btn_Close As Button
End Class
