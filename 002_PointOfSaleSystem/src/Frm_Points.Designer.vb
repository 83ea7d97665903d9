<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_Points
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_Points))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Cmb_BranchID = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Txt_ArName = New System.Windows.Forms.TextBox()
        Me.Txt_ComputerName = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Btn_addBranch = New System.Windows.Forms.Button()
        Me.Btn_AddComputerName = New System.Windows.Forms.Button()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.Btn_Add = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.Btn_Edit = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.Btn_Delete = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel3 = New System.Windows.Forms.ToolStripLabel()
        Me.Btn_Refresh = New System.Windows.Forms.ToolStripButton()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.gv_data = New System.Windows.Forms.DataGridView()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Lbl_ErrArName = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Txt_EnName = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Col_ID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_BranchName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_PointName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_BranchID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_MainID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_ArName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_EnName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_PointKey = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_HoldID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Cmb_HoldID = New System.Windows.Forms.ComboBox()
        Me.ToolStrip1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.gv_data, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox3.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.SuspendLayout()
        '
        'lbl_Error
        '
        resources.ApplyResources(Me.lbl_Error, "lbl_Error")
        '
        'Cmb_BranchID
        '
        resources.ApplyResources(Me.Cmb_BranchID, "Cmb_BranchID")
        Me.Cmb_BranchID.FormattingEnabled = True
        Me.Cmb_BranchID.Name = "Cmb_BranchID"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.ForeColor = System.Drawing.Color.Red
        Me.Label10.Name = "Label10"
        '
        'Txt_ArName
        '
        resources.ApplyResources(Me.Txt_ArName, "Txt_ArName")
        Me.Txt_ArName.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Txt_ArName.Name = "Txt_ArName"
        '
        'Txt_ComputerName
        '
        resources.ApplyResources(Me.Txt_ComputerName, "Txt_ComputerName")
        Me.Txt_ComputerName.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Txt_ComputerName.Name = "Txt_ComputerName"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Btn_addBranch
        '
        resources.ApplyResources(Me.Btn_addBranch, "Btn_addBranch")
        Me.Btn_addBranch.Image = My.Resources.Resources.addbutton
        Me.Btn_addBranch.Name = "Btn_addBranch"
        Me.Btn_addBranch.UseVisualStyleBackColor = True
        '
        'Btn_AddComputerName
        '
        resources.ApplyResources(Me.Btn_AddComputerName, "Btn_AddComputerName")
        Me.Btn_AddComputerName.Image = My.Resources.Resources.addbutton
        Me.Btn_AddComputerName.Name = "Btn_AddComputerName"
        Me.Btn_AddComputerName.UseVisualStyleBackColor = True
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
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Window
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
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Times New Roman", 10.0!, System.Drawing.FontStyle.Bold)
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gv_data.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.gv_data.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gv_data.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Col_ID, Me.Col_BranchName, Me.Col_PointName, Me.Col_BranchID, Me.Col_MainID, Me.Col_ArName, Me.Col_EnName, Me.Col_PointKey, Me.Col_HoldID})
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Times New Roman", 12.0!)
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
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
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Tahoma", 8.0!)
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gv_data.RowHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.gv_data.RowHeadersVisible = False
        Me.gv_data.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Label19)
        Me.GroupBox3.Controls.Add(Me.Cmb_HoldID)
        Me.GroupBox3.Controls.Add(Me.Lbl_ErrArName)
        Me.GroupBox3.Controls.Add(Me.Panel2)
        Me.GroupBox3.Controls.Add(Me.Panel1)
        Me.GroupBox3.Controls.Add(Me.Panel4)
        Me.GroupBox3.Controls.Add(Me.ToolStrip1)
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Controls.Add(Me.Cmb_BranchID)
        Me.GroupBox3.Controls.Add(Me.Btn_AddComputerName)
        Me.GroupBox3.Controls.Add(Me.Txt_EnName)
        Me.GroupBox3.Controls.Add(Me.Txt_ArName)
        Me.GroupBox3.Controls.Add(Me.Btn_addBranch)
        Me.GroupBox3.Controls.Add(Me.Txt_ComputerName)
        Me.GroupBox3.Controls.Add(Me.Label2)
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'Lbl_ErrArName
        '
        resources.ApplyResources(Me.Lbl_ErrArName, "Lbl_ErrArName")
        Me.Lbl_ErrArName.ForeColor = System.Drawing.Color.Red
        Me.Lbl_ErrArName.Name = "Lbl_ErrArName"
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
        'Panel4
        '
        resources.ApplyResources(Me.Panel4, "Panel4")
        Me.Panel4.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Panel4.Controls.Add(Me.Panel3)
        Me.Panel4.Name = "Panel4"
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.SystemColors.ActiveCaption
        resources.ApplyResources(Me.Panel3, "Panel3")
        Me.Panel3.Name = "Panel3"
        '
        'Txt_EnName
        '
        resources.ApplyResources(Me.Txt_EnName, "Txt_EnName")
        Me.Txt_EnName.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Txt_EnName.Name = "Txt_EnName"
        '
        'Button1
        '
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.AutoEllipsis = True
        Me.Button1.BackColor = System.Drawing.Color.White
        Me.Button1.BackgroundImage = My.Resources.Resources.closetest
        Me.Button1.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.Button1.FlatAppearance.BorderSize = 0
        Me.Button1.ForeColor = System.Drawing.SystemColors.Window
        Me.Button1.Name = "Button1"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Indigo
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.ForeColor = System.Drawing.SystemColors.Window
        Me.Label4.Name = "Label4"
        '
        'Col_ID
        '
        Me.Col_ID.DataPropertyName = "ID"
        resources.ApplyResources(Me.Col_ID, "Col_ID")
        Me.Col_ID.Name = "Col_ID"
        Me.Col_ID.ReadOnly = True
        '
        'Col_BranchName
        '
        Me.Col_BranchName.DataPropertyName = "BranchName"
        resources.ApplyResources(Me.Col_BranchName, "Col_BranchName")
        Me.Col_BranchName.Name = "Col_BranchName"
        Me.Col_BranchName.ReadOnly = True
        '
        'Col_PointName
        '
        Me.Col_PointName.DataPropertyName = "PointName"
        resources.ApplyResources(Me.Col_PointName, "Col_PointName")
        Me.Col_PointName.Name = "Col_PointName"
        Me.Col_PointName.ReadOnly = True
        '
        'Col_BranchID
        '
        Me.Col_BranchID.DataPropertyName = "BranchID"
        resources.ApplyResources(Me.Col_BranchID, "Col_BranchID")
        Me.Col_BranchID.Name = "Col_BranchID"
        Me.Col_BranchID.ReadOnly = True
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
        Me.Col_ArName.FillWeight = 80.0!
        resources.ApplyResources(Me.Col_ArName, "Col_ArName")
        Me.Col_ArName.Name = "Col_ArName"
        Me.Col_ArName.ReadOnly = True
        '
        'Col_EnName
        '
        Me.Col_EnName.DataPropertyName = "EnName"
        Me.Col_EnName.FillWeight = 80.0!
        resources.ApplyResources(Me.Col_EnName, "Col_EnName")
        Me.Col_EnName.Name = "Col_EnName"
        Me.Col_EnName.ReadOnly = True
        '
        'Col_PointKey
        '
        Me.Col_PointKey.DataPropertyName = "PointKey"
        resources.ApplyResources(Me.Col_PointKey, "Col_PointKey")
        Me.Col_PointKey.Name = "Col_PointKey"
        Me.Col_PointKey.ReadOnly = True
        '
        'Col_HoldID
        '
        Me.Col_HoldID.DataPropertyName = "HoldID"
        resources.ApplyResources(Me.Col_HoldID, "Col_HoldID")
        Me.Col_HoldID.Name = "Col_HoldID"
        Me.Col_HoldID.ReadOnly = True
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
        'Frm_Points
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label4)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "Frm_Points"
        Me.Controls.SetChildIndex(Me.Label4, 0)
        Me.Controls.SetChildIndex(Me.Button1, 0)
        Me.Controls.SetChildIndex(Me.lbl_Error, 0)
        Me.Controls.SetChildIndex(Me.GroupBox2, 0)
        Me.Controls.SetChildIndex(Me.GroupBox3, 0)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.gv_data, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Cmb_BranchID As System.Windows.Forms.ComboBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Txt_ArName As System.Windows.Forms.TextBox
    Friend WithEvents Txt_ComputerName As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Btn_addBranch As System.Windows.Forms.Button
    Friend WithEvents Btn_AddComputerName As System.Windows.Forms.Button
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents Btn_Add As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents Btn_Edit As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents Btn_Delete As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel3 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents Btn_Refresh As System.Windows.Forms.ToolStripButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents gv_data As System.Windows.Forms.DataGridView
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Public WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Lbl_ErrArName As System.Windows.Forms.Label
    Friend WithEvents Txt_EnName As System.Windows.Forms.TextBox
    Friend WithEvents Col_ID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_BranchName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_PointName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_BranchID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_MainID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_ArName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_EnName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_PointKey As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Col_HoldID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Cmb_HoldID As System.Windows.Forms.ComboBox

End Class
