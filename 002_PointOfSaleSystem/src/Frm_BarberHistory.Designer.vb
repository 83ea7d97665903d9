<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_BarberHistory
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_BarberHistory))
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.Btn_Add = New System.Windows.Forms.ToolStripButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.lbl_total = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Cmb_User = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Txt_FromInvoice = New System.Windows.Forms.TextBox()
        Me.Dtp_FromDate = New System.Windows.Forms.DateTimePicker()
        Me.Dtp_ToDate = New System.Windows.Forms.DateTimePicker()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Cmb_Hold = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.gv_data = New System.Windows.Forms.DataGridView()
        Me.Btn_CloseSol = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Col_ID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_InvoiceID = New System.Windows.Forms.DataGridViewLinkColumn()
        Me.Col_UserName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_FDate = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_TDate = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_TimeDifference = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_HoldID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_TotalInv = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GroupBox1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        CType(Me.gv_data, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lbl_Error
        '
        resources.ApplyResources(Me.lbl_Error, "lbl_Error")
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.ToolStrip1)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Btn_Add})
        Me.ToolStrip1.Name = "ToolStrip1"
        '
        'Btn_Add
        '
        resources.ApplyResources(Me.Btn_Add, "Btn_Add")
        Me.Btn_Add.Image = My.Resources.Resources.printer1
        Me.Btn_Add.Name = "Btn_Add"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.lbl_total)
        Me.GroupBox2.Controls.Add(Me.Label5)
        Me.GroupBox2.Controls.Add(Me.Cmb_User)
        Me.GroupBox2.Controls.Add(Me.Label4)
        Me.GroupBox2.Controls.Add(Me.Panel2)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.Txt_FromInvoice)
        Me.GroupBox2.Controls.Add(Me.Dtp_FromDate)
        Me.GroupBox2.Controls.Add(Me.Dtp_ToDate)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.Cmb_Hold)
        Me.GroupBox2.Controls.Add(Me.Label2)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'lbl_total
        '
        resources.ApplyResources(Me.lbl_total, "lbl_total")
        Me.lbl_total.Name = "lbl_total"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'Cmb_User
        '
        resources.ApplyResources(Me.Cmb_User, "Cmb_User")
        Me.Cmb_User.FormattingEnabled = True
        Me.Cmb_User.Name = "Cmb_User"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'Panel2
        '
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Panel2.Name = "Panel2"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'Txt_FromInvoice
        '
        resources.ApplyResources(Me.Txt_FromInvoice, "Txt_FromInvoice")
        Me.Txt_FromInvoice.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Txt_FromInvoice.Name = "Txt_FromInvoice"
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
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'Cmb_Hold
        '
        resources.ApplyResources(Me.Cmb_Hold, "Cmb_Hold")
        Me.Cmb_Hold.FormattingEnabled = True
        Me.Cmb_Hold.Name = "Cmb_Hold"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.gv_data)
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'gv_data
        '
        Me.gv_data.AllowUserToAddRows = False
        Me.gv_data.AllowUserToDeleteRows = False
        Me.gv_data.AllowUserToResizeColumns = False
        Me.gv_data.AllowUserToResizeRows = False
        DataGridViewCellStyle8.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Times New Roman", 10.0!, System.Drawing.FontStyle.Bold)
        Me.gv_data.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle8
        Me.gv_data.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.gv_data.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.gv_data.BackgroundColor = System.Drawing.Color.White
        Me.gv_data.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.gv_data.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.gv_data.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle9.BackColor = System.Drawing.Color.Indigo
        DataGridViewCellStyle9.Font = New System.Drawing.Font("Times New Roman", 10.0!, System.Drawing.FontStyle.Bold)
        DataGridViewCellStyle9.ForeColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle9.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle9.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gv_data.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle9
        Me.gv_data.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gv_data.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Col_ID, Me.Col_InvoiceID, Me.Col_UserName, Me.Col_FDate, Me.Col_TDate, Me.Col_TimeDifference, Me.Col_HoldID, Me.Col_TotalInv})
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle10.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle10.Font = New System.Drawing.Font("Times New Roman", 10.0!, System.Drawing.FontStyle.Bold)
        DataGridViewCellStyle10.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle10.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle10.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle10.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.gv_data.DefaultCellStyle = DataGridViewCellStyle10
        resources.ApplyResources(Me.gv_data, "gv_data")
        Me.gv_data.EnableHeadersVisualStyles = False
        Me.gv_data.Name = "gv_data"
        Me.gv_data.ReadOnly = True
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle11.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle11.Font = New System.Drawing.Font("Times New Roman", 10.0!, System.Drawing.FontStyle.Bold)
        DataGridViewCellStyle11.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle11.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle11.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gv_data.RowHeadersDefaultCellStyle = DataGridViewCellStyle11
        Me.gv_data.RowHeadersVisible = False
        Me.gv_data.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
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
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Indigo
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.ForeColor = System.Drawing.SystemColors.Window
        Me.Label1.Name = "Label1"
        '
        'Col_ID
        '
        Me.Col_ID.DataPropertyName = "ID"
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle12.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Col_ID.DefaultCellStyle = DataGridViewCellStyle12
        resources.ApplyResources(Me.Col_ID, "Col_ID")
        Me.Col_ID.Name = "Col_ID"
        Me.Col_ID.ReadOnly = True
        '
        'Col_InvoiceID
        '
        Me.Col_InvoiceID.DataPropertyName = "InvoiceID"
        Me.Col_InvoiceID.FillWeight = 75.0!
        resources.ApplyResources(Me.Col_InvoiceID, "Col_InvoiceID")
        Me.Col_InvoiceID.Name = "Col_InvoiceID"
        Me.Col_InvoiceID.ReadOnly = True
        Me.Col_InvoiceID.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Col_InvoiceID.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'Col_UserName
        '
        Me.Col_UserName.DataPropertyName = "UserName"
        resources.ApplyResources(Me.Col_UserName, "Col_UserName")
        Me.Col_UserName.Name = "Col_UserName"
        Me.Col_UserName.ReadOnly = True
        '
        'Col_FDate
        '
        Me.Col_FDate.DataPropertyName = "FDate"
        Me.Col_FDate.FillWeight = 155.0!
        resources.ApplyResources(Me.Col_FDate, "Col_FDate")
        Me.Col_FDate.Name = "Col_FDate"
        Me.Col_FDate.ReadOnly = True
        '
        'Col_TDate
        '
        Me.Col_TDate.DataPropertyName = "TDate"
        Me.Col_TDate.FillWeight = 155.0!
        resources.ApplyResources(Me.Col_TDate, "Col_TDate")
        Me.Col_TDate.Name = "Col_TDate"
        Me.Col_TDate.ReadOnly = True
        '
        'Col_TimeDifference
        '
        Me.Col_TimeDifference.DataPropertyName = "TimeDifference"
        resources.ApplyResources(Me.Col_TimeDifference, "Col_TimeDifference")
        Me.Col_TimeDifference.Name = "Col_TimeDifference"
        Me.Col_TimeDifference.ReadOnly = True
        '
        'Col_HoldID
        '
        Me.Col_HoldID.DataPropertyName = "HoldID"
        resources.ApplyResources(Me.Col_HoldID, "Col_HoldID")
        Me.Col_HoldID.Name = "Col_HoldID"
        Me.Col_HoldID.ReadOnly = True
        '
        'Col_TotalInv
        '
        Me.Col_TotalInv.DataPropertyName = "TotalInv"
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
        DataGridViewCellStyle1.Format = "N3"
        DataGridViewCellStyle1.NullValue = "0"
        Me.Col_TotalInv.DefaultCellStyle = DataGridViewCellStyle1
        resources.ApplyResources(Me.Col_TotalInv, "Col_TotalInv")
        Me.Col_TotalInv.Name = "Col_TotalInv"
        Me.Col_TotalInv.ReadOnly = True
        '
        'Frm_BarberHistory
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.Btn_CloseSol)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "Frm_BarberHistory"
        Me.Controls.SetChildIndex(Me.lbl_Error, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.GroupBox1, 0)
        Me.Controls.SetChildIndex(Me.GroupBox2, 0)
        Me.Controls.SetChildIndex(Me.Btn_CloseSol, 0)
        Me.Controls.SetChildIndex(Me.GroupBox3, 0)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        CType(Me.gv_data, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents Btn_Add As ToolStripButton
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents Cmb_Hold As ComboBox
    Friend WithEvents Label2 As Label
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents gv_data As DataGridView
    Public WithEvents Btn_CloseSol As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents Dtp_FromDate As DateTimePicker
    Friend WithEvents Dtp_ToDate As DateTimePicker
    Friend WithEvents Label10 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Panel2 As Panel
    Friend WithEvents Label7 As Label
    Friend WithEvents Txt_FromInvoice As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents Cmb_User As ComboBox
    Friend WithEvents lbl_total As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Col_ID As DataGridViewTextBoxColumn
    Friend WithEvents Col_InvoiceID As DataGridViewLinkColumn
    Friend WithEvents Col_UserName As DataGridViewTextBoxColumn
    Friend WithEvents Col_FDate As DataGridViewTextBoxColumn
    Friend WithEvents Col_TDate As DataGridViewTextBoxColumn
    Friend WithEvents Col_TimeDifference As DataGridViewTextBoxColumn
    Friend WithEvents Col_HoldID As DataGridViewTextBoxColumn
    Friend WithEvents Col_TotalInv As DataGridViewTextBoxColumn
End Class
