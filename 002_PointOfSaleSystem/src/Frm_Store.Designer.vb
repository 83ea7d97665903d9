<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_Store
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_Store))
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle12 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Txt_Notes = New System.Windows.Forms.TextBox()
        Me.Txt_Email = New System.Windows.Forms.TextBox()
        Me.Txt_Phone1 = New System.Windows.Forms.TextBox()
        Me.Txt_EnName = New System.Windows.Forms.TextBox()
        Me.Txt_ArName = New System.Windows.Forms.TextBox()
        Me.Cmb_BranchID = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Cb_IsMasterStore = New System.Windows.Forms.CheckBox()
        Me.Cb_IsMasterCasher = New System.Windows.Forms.CheckBox()
        Me.Txt_Phone2 = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Btn_addBranch = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Lbl_ErrArName = New System.Windows.Forms.Label()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.Btn_Add = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.Btn_Edit = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.Btn_Delete = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel3 = New System.Windows.Forms.ToolStripLabel()
        Me.Btn_Refresh = New System.Windows.Forms.ToolStripButton()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.gv_data = New System.Windows.Forms.DataGridView()
        Me.Col_ID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.StoreName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_BranchName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_BranchID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_MainID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_ArName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_EnName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Phone1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Phone2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Email = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_Notes = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_IsMasterStore = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Col_IsMasterCasher = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Btn_CloseSol = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.gv_data, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lbl_Error
        '
        resources.ApplyResources(Me.lbl_Error, "lbl_Error")
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'Txt_Notes
        '
        resources.ApplyResources(Me.Txt_Notes, "Txt_Notes")
        Me.Txt_Notes.Name = "Txt_Notes"
        '
        'Txt_Email
        '
        resources.ApplyResources(Me.Txt_Email, "Txt_Email")
        Me.Txt_Email.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Txt_Email.Name = "Txt_Email"
        '
        'Txt_Phone1
        '
        resources.ApplyResources(Me.Txt_Phone1, "Txt_Phone1")
        Me.Txt_Phone1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Txt_Phone1.Name = "Txt_Phone1"
        '
        'Txt_EnName
        '
        resources.ApplyResources(Me.Txt_EnName, "Txt_EnName")
        Me.Txt_EnName.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Txt_EnName.Name = "Txt_EnName"
        '
        'Txt_ArName
        '
        resources.ApplyResources(Me.Txt_ArName, "Txt_ArName")
        Me.Txt_ArName.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Txt_ArName.Name = "Txt_ArName"
        '
        'Cmb_BranchID
        '
        resources.ApplyResources(Me.Cmb_BranchID, "Cmb_BranchID")
        Me.Cmb_BranchID.FormattingEnabled = True
        Me.Cmb_BranchID.Name = "Cmb_BranchID"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.ForeColor = System.Drawing.Color.Red
        Me.Label5.Name = "Label5"
        '
        'Cb_IsMasterStore
        '
        resources.ApplyResources(Me.Cb_IsMasterStore, "Cb_IsMasterStore")
        Me.Cb_IsMasterStore.Name = "Cb_IsMasterStore"
        Me.Cb_IsMasterStore.UseVisualStyleBackColor = True
        '
        'Cb_IsMasterCasher
        '
        resources.ApplyResources(Me.Cb_IsMasterCasher, "Cb_IsMasterCasher")
        Me.Cb_IsMasterCasher.Name = "Cb_IsMasterCasher"
        Me.Cb_IsMasterCasher.UseVisualStyleBackColor = True
        '
        'Txt_Phone2
        '
        resources.ApplyResources(Me.Txt_Phone2, "Txt_Phone2")
        Me.Txt_Phone2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Txt_Phone2.Name = "Txt_Phone2"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'Btn_addBranch
        '
        resources.ApplyResources(Me.Btn_addBranch, "Btn_addBranch")
        Me.Btn_addBranch.Image = My.Resources.Resources.addbutton
        Me.Btn_addBranch.Name = "Btn_addBranch"
        Me.Btn_addBranch.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Lbl_ErrArName)
        Me.GroupBox1.Controls.Add(Me.ToolStrip1)
        Me.GroupBox1.Controls.Add(Me.Panel5)
        Me.GroupBox1.Controls.Add(Me.Panel3)
        Me.GroupBox1.Controls.Add(Me.Panel2)
        Me.GroupBox1.Controls.Add(Me.Panel1)
        Me.GroupBox1.Controls.Add(Me.Panel4)
        Me.GroupBox1.Controls.Add(Me.Txt_Notes)
        Me.GroupBox1.Controls.Add(Me.Cb_IsMasterCasher)
        Me.GroupBox1.Controls.Add(Me.Btn_addBranch)
        Me.GroupBox1.Controls.Add(Me.Cb_IsMasterStore)
        Me.GroupBox1.Controls.Add(Me.Txt_ArName)
        Me.GroupBox1.Controls.Add(Me.Txt_EnName)
        Me.GroupBox1.Controls.Add(Me.Cmb_BranchID)
        Me.GroupBox1.Controls.Add(Me.Txt_Phone1)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Txt_Phone2)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Txt_Email)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label1)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'Lbl_ErrArName
        '
        resources.ApplyResources(Me.Lbl_ErrArName, "Lbl_ErrArName")
        Me.Lbl_ErrArName.ForeColor = System.Drawing.Color.Red
        Me.Lbl_ErrArName.Name = "Lbl_ErrArName"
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
        'Panel5
        '
        resources.ApplyResources(Me.Panel5, "Panel5")
        Me.Panel5.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Panel5.Name = "Panel5"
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
        'Panel4
        '
        resources.ApplyResources(Me.Panel4, "Panel4")
        Me.Panel4.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Panel4.Name = "Panel4"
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
        DataGridViewCellStyle9.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle9.Font = New System.Drawing.Font("Times New Roman", 10.0!, System.Drawing.FontStyle.Bold)
        Me.gv_data.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle9
        Me.gv_data.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.gv_data.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.gv_data.BackgroundColor = System.Drawing.Color.White
        Me.gv_data.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.gv_data.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.gv_data.ColumnHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.None
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle10.BackColor = System.Drawing.Color.Indigo
        DataGridViewCellStyle10.Font = New System.Drawing.Font("Times New Roman", 10.0!, System.Drawing.FontStyle.Bold)
        DataGridViewCellStyle10.ForeColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle10.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle10.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle10.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gv_data.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle10
        Me.gv_data.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gv_data.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Col_ID, Me.StoreName, Me.Col_BranchName, Me.Col_BranchID, Me.Col_MainID, Me.Col_ArName, Me.Col_EnName, Me.Col_Phone1, Me.Col_Phone2, Me.Col_Email, Me.Col_Notes, Me.Col_IsMasterStore, Me.Col_IsMasterCasher})
        DataGridViewCellStyle11.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle11.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle11.Font = New System.Drawing.Font("Times New Roman", 12.0!)
        DataGridViewCellStyle11.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle11.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle11.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle11.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.gv_data.DefaultCellStyle = DataGridViewCellStyle11
        resources.ApplyResources(Me.gv_data, "gv_data")
        Me.gv_data.EnableHeadersVisualStyles = False
        Me.gv_data.GridColor = System.Drawing.Color.LightCyan
        Me.gv_data.MultiSelect = False
        Me.gv_data.Name = "gv_data"
        Me.gv_data.ReadOnly = True
        DataGridViewCellStyle12.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle12.BackColor = System.Drawing.SystemColors.InactiveBorder
        DataGridViewCellStyle12.Font = New System.Drawing.Font("Tahoma", 8.0!)
        DataGridViewCellStyle12.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle12.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle12.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle12.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gv_data.RowHeadersDefaultCellStyle = DataGridViewCellStyle12
        Me.gv_data.RowHeadersVisible = False
        Me.gv_data.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        '
        'Col_ID
        '
        Me.Col_ID.DataPropertyName = "ID"
        resources.ApplyResources(Me.Col_ID, "Col_ID")
        Me.Col_ID.Name = "Col_ID"
        Me.Col_ID.ReadOnly = True
        '
        'StoreName
        '
        Me.StoreName.DataPropertyName = "StoreName"
        resources.ApplyResources(Me.StoreName, "StoreName")
        Me.StoreName.Name = "StoreName"
        Me.StoreName.ReadOnly = True
        '
        'Col_BranchName
        '
        Me.Col_BranchName.DataPropertyName = "BranchName"
        resources.ApplyResources(Me.Col_BranchName, "Col_BranchName")
        Me.Col_BranchName.Name = "Col_BranchName"
        Me.Col_BranchName.ReadOnly = True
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
        'Col_Phone1
        '
        Me.Col_Phone1.DataPropertyName = "Phone1"
        resources.ApplyResources(Me.Col_Phone1, "Col_Phone1")
        Me.Col_Phone1.Name = "Col_Phone1"
        Me.Col_Phone1.ReadOnly = True
        '
        'Col_Phone2
        '
        Me.Col_Phone2.DataPropertyName = "Phone2"
        resources.ApplyResources(Me.Col_Phone2, "Col_Phone2")
        Me.Col_Phone2.Name = "Col_Phone2"
        Me.Col_Phone2.ReadOnly = True
        '
        'Col_Email
        '
        Me.Col_Email.DataPropertyName = "Email"
        resources.ApplyResources(Me.Col_Email, "Col_Email")
        Me.Col_Email.Name = "Col_Email"
        Me.Col_Email.ReadOnly = True
        '
        'Col_Notes
        '
        Me.Col_Notes.DataPropertyName = "Notes"
        resources.ApplyResources(Me.Col_Notes, "Col_Notes")
        Me.Col_Notes.Name = "Col_Notes"
        Me.Col_Notes.ReadOnly = True
        '
        'Col_IsMasterStore
        '
        Me.Col_IsMasterStore.DataPropertyName = "IsMasterStore"
        resources.ApplyResources(Me.Col_IsMasterStore, "Col_IsMasterStore")
        Me.Col_IsMasterStore.Name = "Col_IsMasterStore"
        Me.Col_IsMasterStore.ReadOnly = True
        '
        'Col_IsMasterCasher
        '
        Me.Col_IsMasterCasher.DataPropertyName = "IsMasterCasher"
        resources.ApplyResources(Me.Col_IsMasterCasher, "Col_IsMasterCasher")
        Me.Col_IsMasterCasher.Name = "Col_IsMasterCasher"
        Me.Col_IsMasterCasher.ReadOnly = True
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Indigo
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.ForeColor = System.Drawing.SystemColors.Window
        Me.Label7.Name = "Label7"
        '
        'Btn_CloseSol
        '
        Me.Btn_CloseSol.AutoEllipsis = True
        Me.Btn_CloseSol.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.Btn_CloseSol, "Btn_CloseSol")
        Me.Btn_CloseSol.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.Btn_CloseSol.FlatAppearance.BorderSize = 0
        Me.Btn_CloseSol.ForeColor = System.Drawing.Color.Transparent
        Me.Btn_CloseSol.Name = "Btn_CloseSol"
        Me.Btn_CloseSol.UseVisualStyleBackColor = False
        '
        'Frm_Store
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Btn_CloseSol)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Label7)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.Name = "Frm_Store"
        Me.Controls.SetChildIndex(Me.Label7, 0)
        Me.Controls.SetChildIndex(Me.lbl_Error, 0)
        Me.Controls.SetChildIndex(Me.GroupBox2, 0)
        Me.Controls.SetChildIndex(Me.GroupBox1, 0)
        Me.Controls.SetChildIndex(Me.Btn_CloseSol, 0)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.gv_data, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label4 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents Txt_Notes As TextBox
    Friend WithEvents Txt_Email As TextBox
    Friend WithEvents Txt_Phone1 As TextBox
    Friend WithEvents Txt_EnName As TextBox
    Friend WithEvents Txt_ArName As TextBox
    Friend WithEvents Cmb_BranchID As ComboBox
    Friend WithEvents Label5 As Label
    Friend WithEvents Cb_IsMasterStore As CheckBox
    Friend WithEvents Cb_IsMasterCasher As CheckBox
    Friend WithEvents Txt_Phone2 As TextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents Btn_addBranch As Button
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents Btn_Add As ToolStripButton
    Friend WithEvents ToolStripLabel1 As ToolStripLabel
    Friend WithEvents Btn_Edit As ToolStripButton
    Friend WithEvents ToolStripLabel2 As ToolStripLabel
    Friend WithEvents Btn_Delete As ToolStripButton
    Friend WithEvents ToolStripLabel3 As ToolStripLabel
    Friend WithEvents Btn_Refresh As ToolStripButton
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents gv_data As DataGridView
    Friend WithEvents Col_ID As DataGridViewTextBoxColumn
    Friend WithEvents StoreName As DataGridViewTextBoxColumn
    Friend WithEvents Col_BranchName As DataGridViewTextBoxColumn
    Friend WithEvents Col_BranchID As DataGridViewTextBoxColumn
    Friend WithEvents Col_MainID As DataGridViewTextBoxColumn
    Friend WithEvents Col_ArName As DataGridViewTextBoxColumn
    Friend WithEvents Col_EnName As DataGridViewTextBoxColumn
    Friend WithEvents Col_Phone1 As DataGridViewTextBoxColumn
    Friend WithEvents Col_Phone2 As DataGridViewTextBoxColumn
    Friend WithEvents Col_Email As DataGridViewTextBoxColumn
    Friend WithEvents Col_Notes As DataGridViewTextBoxColumn
    Friend WithEvents Col_IsMasterStore As DataGridViewCheckBoxColumn
    Friend WithEvents Col_IsMasterCasher As DataGridViewCheckBoxColumn
    Friend WithEvents Label7 As Label
    Friend WithEvents Panel3 As Panel
    Friend WithEvents Panel2 As Panel
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Panel4 As Panel
    Friend WithEvents Lbl_ErrArName As Label
    Friend WithEvents Panel5 As Panel
    Friend WithEvents Btn_CloseSol As Button
End Class
