<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_EmployeesWork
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_EmployeesWork))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Cmb_UserName = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Dtp_FromDate = New System.Windows.Forms.DateTimePicker()
        Me.Dtp_ToDate = New System.Windows.Forms.DateTimePicker()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Cmb_Status = New System.Windows.Forms.ComboBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.gv_data = New System.Windows.Forms.DataGridView()
        Me.Col_UserId = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Date = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_UserIn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Userout = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_TotalH = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Btn_CloseSol = New System.Windows.Forms.Button()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.gv_data, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lbl_Error
        '
        resources.ApplyResources(Me.lbl_Error, "lbl_Error")
        '
        'Cmb_UserName
        '
        resources.ApplyResources(Me.Cmb_UserName, "Cmb_UserName")
        Me.Cmb_UserName.FormattingEnabled = True
        Me.Cmb_UserName.Name = "Cmb_UserName"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Name = "Label1"
        '
        'Dtp_FromDate
        '
        resources.ApplyResources(Me.Dtp_FromDate, "Dtp_FromDate")
        Me.Dtp_FromDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.Dtp_FromDate.Name = "Dtp_FromDate"
        '
        'Dtp_ToDate
        '
        resources.ApplyResources(Me.Dtp_ToDate, "Dtp_ToDate")
        Me.Dtp_ToDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.Dtp_ToDate.Name = "Dtp_ToDate"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'Cmb_Status
        '
        resources.ApplyResources(Me.Cmb_Status, "Cmb_Status")
        Me.Cmb_Status.FormattingEnabled = True
        Me.Cmb_Status.Items.AddRange(New Object() {resources.GetString("Cmb_Status.Items")})
        Me.Cmb_Status.Name = "Cmb_Status"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Dtp_FromDate)
        Me.GroupBox1.Controls.Add(Me.Cmb_Status)
        Me.GroupBox1.Controls.Add(Me.Dtp_ToDate)
        Me.GroupBox1.Controls.Add(Me.Cmb_UserName)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.Label2)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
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
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Times New Roman", 10.0!, System.Drawing.FontStyle.Bold)
        Me.gv_data.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.gv_data.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.gv_data.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.gv_data.BackgroundColor = System.Drawing.Color.White
        Me.gv_data.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.gv_data.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.Indigo
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Times New Roman", 10.0!, System.Drawing.FontStyle.Bold)
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gv_data.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.gv_data.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gv_data.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Col_UserId, Me.Col_Date, Me.Col_UserIn, Me.Col_Userout, Me.Col_TotalH})
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Times New Roman", 10.0!, System.Drawing.FontStyle.Bold)
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.gv_data.DefaultCellStyle = DataGridViewCellStyle3
        resources.ApplyResources(Me.gv_data, "gv_data")
        Me.gv_data.EnableHeadersVisualStyles = False
        Me.gv_data.Name = "gv_data"
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Times New Roman", 10.0!, System.Drawing.FontStyle.Bold)
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gv_data.RowHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.gv_data.RowHeadersVisible = False
        Me.gv_data.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        '
        'Col_UserId
        '
        Me.Col_UserId.DataPropertyName = "UserName"
        resources.ApplyResources(Me.Col_UserId, "Col_UserId")
        Me.Col_UserId.Name = "Col_UserId"
        '
        'Col_Date
        '
        Me.Col_Date.DataPropertyName = "ActionDate"
        resources.ApplyResources(Me.Col_Date, "Col_Date")
        Me.Col_Date.Name = "Col_Date"
        '
        'Col_UserIn
        '
        Me.Col_UserIn.DataPropertyName = "UserIn"
        resources.ApplyResources(Me.Col_UserIn, "Col_UserIn")
        Me.Col_UserIn.Name = "Col_UserIn"
        '
        'Col_Userout
        '
        Me.Col_Userout.DataPropertyName = "UserOut"
        resources.ApplyResources(Me.Col_Userout, "Col_Userout")
        Me.Col_Userout.Name = "Col_Userout"
        '
        'Col_TotalH
        '
        Me.Col_TotalH.DataPropertyName = "TotalH"
        resources.ApplyResources(Me.Col_TotalH, "Col_TotalH")
        Me.Col_TotalH.Name = "Col_TotalH"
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
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.Color.Indigo
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.ForeColor = System.Drawing.SystemColors.Window
        Me.Label16.Name = "Label16"
        '
        'Me
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Btn_CloseSol)
        Me.Controls.Add(Me.Label16)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "Frm_EmployeesWork"
        Me.Controls.SetChildIndex(Me.lbl_Error, 0)
        Me.Controls.SetChildIndex(Me.Label16, 0)
        Me.Controls.SetChildIndex(Me.Btn_CloseSol, 0)
        Me.Controls.SetChildIndex(Me.GroupBox1, 0)
        Me.Controls.SetChildIndex(Me.GroupBox2, 0)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.gv_data, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Cmb_UserName As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents Dtp_FromDate As DateTimePicker
    Friend WithEvents Dtp_ToDate As DateTimePicker
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Cmb_Status As ComboBox
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents gv_data As DataGridView
    Public WithEvents Btn_CloseSol As Button
    Friend WithEvents Label16 As Label
    Friend WithEvents Col_UserId As DataGridViewTextBoxColumn
    Friend WithEvents Col_Date As DataGridViewTextBoxColumn
    Friend WithEvents Col_UserIn As DataGridViewTextBoxColumn
    Friend WithEvents Col_Userout As DataGridViewTextBoxColumn
    Friend WithEvents Col_TotalH As DataGridViewTextBoxColumn
End Class
