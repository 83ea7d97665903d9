<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_OutDispatch
    Inherits System.Windows.Forms.Form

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
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_OutDispatch))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.gvOrders = New System.Windows.Forms.DataGridView()
        Me.Col_DriverID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_OrderNo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_DAddress = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_City = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Tel = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Amount = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblCasheir = New System.Windows.Forms.Label()
        Me.lbl_Casherir = New System.Windows.Forms.Label()
        Me.lblDriverName = New System.Windows.Forms.Label()
        Me.lblTime = New System.Windows.Forms.Label()
        Me.lbl_DriverLeft = New System.Windows.Forms.Label()
        Me.lbl_DriverNn = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.btn_ReturnDelivary = New System.Windows.Forms.Button()
        Me.btn_UnssignAll = New System.Windows.Forms.Button()
        Me.btn_Exit = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        CType(Me.gvOrders, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.GroupBox5)
        Me.GroupBox1.Controls.Add(Me.Panel1)
        Me.GroupBox1.Controls.Add(Me.GroupBox2)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.gvOrders)
        resources.ApplyResources(Me.GroupBox5, "GroupBox5")
        Me.GroupBox5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.TabStop = False
        '
        'gvOrders
        '
        Me.gvOrders.AllowUserToAddRows = False
        Me.gvOrders.AllowUserToDeleteRows = False
        Me.gvOrders.AllowUserToResizeColumns = False
        Me.gvOrders.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.White
        Me.gvOrders.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.gvOrders.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.gvOrders.BackgroundColor = System.Drawing.Color.White
        Me.gvOrders.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.gvOrders.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.Color.Black
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.Color.Red
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.Color.White
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gvOrders.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.gvOrders.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gvOrders.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Col_DriverID, Me.Col_OrderNo, Me.Col_DAddress, Me.Col_City, Me.Col_Tel, Me.Col_Amount})
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Arial Narrow", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.gvOrders.DefaultCellStyle = DataGridViewCellStyle3
        resources.ApplyResources(Me.gvOrders, "gvOrders")
        Me.gvOrders.EnableHeadersVisualStyles = False
        Me.gvOrders.Name = "gvOrders"
        Me.gvOrders.ReadOnly = True
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Tahoma", 8.0!)
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.MenuHighlight
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gvOrders.RowHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.gvOrders.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.AutoSizeToDisplayedHeaders
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle5.ForeColor = System.Drawing.Color.Black
        Me.gvOrders.RowsDefaultCellStyle = DataGridViewCellStyle5
        Me.gvOrders.RowTemplate.Height = 35
        Me.gvOrders.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.gvOrders.TabStop = False
        '
        'Col_DriverID
        '
        Me.Col_DriverID.DataPropertyName = "DriverID"
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Arial Narrow", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.Color.Yellow
        Me.Col_DriverID.DefaultCellStyle = DataGridViewCellStyle6
        resources.ApplyResources(Me.Col_DriverID, "Col_DriverID")
        Me.Col_DriverID.Name = "Col_DriverID"
        Me.Col_DriverID.ReadOnly = True
        '
        'Col_OrderNo
        '
        Me.Col_OrderNo.DataPropertyName = "OrderNo"
        DataGridViewCellStyle7.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Col_OrderNo.DefaultCellStyle = DataGridViewCellStyle7
        Me.Col_OrderNo.FillWeight = 40.0!
        resources.ApplyResources(Me.Col_OrderNo, "Col_OrderNo")
        Me.Col_OrderNo.Name = "Col_OrderNo"
        Me.Col_OrderNo.ReadOnly = True
        '
        'Col_DAddress
        '
        Me.Col_DAddress.DataPropertyName = "D_Address"
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Col_DAddress.DefaultCellStyle = DataGridViewCellStyle8
        Me.Col_DAddress.FillWeight = 125.0!
        resources.ApplyResources(Me.Col_DAddress, "Col_DAddress")
        Me.Col_DAddress.Name = "Col_DAddress"
        Me.Col_DAddress.ReadOnly = True
        '
        'Col_City
        '
        resources.ApplyResources(Me.Col_City, "Col_City")
        Me.Col_City.Name = "Col_City"
        Me.Col_City.ReadOnly = True
        '
        'Col_Tel
        '
        Me.Col_Tel.DataPropertyName = "D_PhoneNo"
        resources.ApplyResources(Me.Col_Tel, "Col_Tel")
        Me.Col_Tel.Name = "Col_Tel"
        Me.Col_Tel.ReadOnly = True
        '
        'Col_Amount
        '
        Me.Col_Amount.DataPropertyName = "NetTotal"
        resources.ApplyResources(Me.Col_Amount, "Col_Amount")
        Me.Col_Amount.Name = "Col_Amount"
        Me.Col_Amount.ReadOnly = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.lblCasheir)
        Me.Panel1.Controls.Add(Me.lbl_Casherir)
        Me.Panel1.Controls.Add(Me.lblDriverName)
        Me.Panel1.Controls.Add(Me.lblTime)
        Me.Panel1.Controls.Add(Me.lbl_DriverLeft)
        Me.Panel1.Controls.Add(Me.lbl_DriverNn)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'lblCasheir
        '
        resources.ApplyResources(Me.lblCasheir, "lblCasheir")
        Me.lblCasheir.ForeColor = System.Drawing.Color.Black
        Me.lblCasheir.Name = "lblCasheir"
        '
        'lbl_Casherir
        '
        resources.ApplyResources(Me.lbl_Casherir, "lbl_Casherir")
        Me.lbl_Casherir.ForeColor = System.Drawing.Color.Black
        Me.lbl_Casherir.Name = "lbl_Casherir"
        '
        'lblDriverName
        '
        resources.ApplyResources(Me.lblDriverName, "lblDriverName")
        Me.lblDriverName.ForeColor = System.Drawing.Color.Black
        Me.lblDriverName.Name = "lblDriverName"
        '
        'lblTime
        '
        resources.ApplyResources(Me.lblTime, "lblTime")
        Me.lblTime.ForeColor = System.Drawing.Color.Black
        Me.lblTime.Name = "lblTime"
        '
        'lbl_DriverLeft
        '
        resources.ApplyResources(Me.lbl_DriverLeft, "lbl_DriverLeft")
        Me.lbl_DriverLeft.ForeColor = System.Drawing.Color.Black
        Me.lbl_DriverLeft.Name = "lbl_DriverLeft"
        '
        'lbl_DriverNn
        '
        resources.ApplyResources(Me.lbl_DriverNn, "lbl_DriverNn")
        Me.lbl_DriverNn.ForeColor = System.Drawing.Color.Black
        Me.lbl_DriverNn.Name = "lbl_DriverNn"
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.Color.White
        Me.GroupBox2.Controls.Add(Me.btn_UnssignAll)
        Me.GroupBox2.Controls.Add(Me.CheckBox1)
        Me.GroupBox2.Controls.Add(Me.btn_ReturnDelivary)
        Me.GroupBox2.Controls.Add(Me.btn_Exit)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'CheckBox1
        '
        resources.ApplyResources(Me.CheckBox1, "CheckBox1")
        Me.CheckBox1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CheckBox1.ForeColor = System.Drawing.SystemColors.ControlLight
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.UseVisualStyleBackColor = False
        '
        'btn_ReturnDelivary
        '
        Me.btn_ReturnDelivary.BackColor = System.Drawing.Color.Green
        resources.ApplyResources(Me.btn_ReturnDelivary, "btn_ReturnDelivary")
        Me.btn_ReturnDelivary.ForeColor = System.Drawing.SystemColors.ControlLight
        Me.btn_ReturnDelivary.Name = "btn_ReturnDelivary"
        Me.btn_ReturnDelivary.UseVisualStyleBackColor = False
        '
        'btn_UnssignAll
        '
        Me.btn_UnssignAll.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        resources.ApplyResources(Me.btn_UnssignAll, "btn_UnssignAll")
        Me.btn_UnssignAll.ForeColor = System.Drawing.SystemColors.ControlLight
        Me.btn_UnssignAll.Name = "btn_UnssignAll"
        Me.btn_UnssignAll.UseVisualStyleBackColor = False
        '
        'btn_Exit
        '
        Me.btn_Exit.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.btn_Exit, "btn_Exit")
        Me.btn_Exit.Name = "btn_Exit"
        Me.btn_Exit.UseVisualStyleBackColor = False
        '
        'Frm_OutDispatch
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "Frm_OutDispatch"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        CType(Me.gvOrders, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents btn_ReturnDelivary As Button
    Friend WithEvents btn_UnssignAll As Button
    Friend WithEvents GroupBox5 As GroupBox
    Public WithEvents gvOrders As DataGridView
    Friend WithEvents Panel1 As Panel
    Friend WithEvents lbl_DriverLeft As Label
    Friend WithEvents lbl_DriverNn As Label
    Friend WithEvents lblDriverName As Label
    Friend WithEvents lblTime As Label
    Friend WithEvents Col_DriverID As DataGridViewTextBoxColumn
    Friend WithEvents Col_OrderNo As DataGridViewTextBoxColumn
    Friend WithEvents Col_DAddress As DataGridViewTextBoxColumn
    Friend WithEvents Col_City As DataGridViewTextBoxColumn
    Friend WithEvents Col_Tel As DataGridViewTextBoxColumn
    Friend WithEvents Col_Amount As DataGridViewTextBoxColumn
    Friend WithEvents CheckBox1 As CheckBox
    Friend WithEvents lblCasheir As Label
    Friend WithEvents lbl_Casherir As Label
    Friend WithEvents btn_Exit As Button
End Class
