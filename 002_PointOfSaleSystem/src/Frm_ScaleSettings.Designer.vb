<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_ScaleSettings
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_ScaleSettings))
        Dim DataGridViewCellStyle44 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle45 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle46 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle47 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.RB_ScalePrice = New System.Windows.Forms.RadioButton()
        Me.RB_ScaleWeight = New System.Windows.Forms.RadioButton()
        Me.Btn_ScaleExportFile = New System.Windows.Forms.Button()
        Me.Btn_ScaleRunexe = New System.Windows.Forms.Button()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Txt_ScaleRunexe = New System.Windows.Forms.TextBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Cmb_ConversionFactor = New System.Windows.Forms.ComboBox()
        Me.Txt_ScaleExportFile = New System.Windows.Forms.TextBox()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.Txt_ScaleName = New System.Windows.Forms.TextBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Txt_ClassType = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Cmb_ScaleModel = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.Btn_Add = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.Btn_Edit = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.Btn_Delete = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel3 = New System.Windows.Forms.ToolStripLabel()
        Me.Btn_Refresh = New System.Windows.Forms.ToolStripButton()
        Me.Cb_HideFirstRow = New System.Windows.Forms.CheckBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.gv_data = New System.Windows.Forms.DataGridView()
        Me.Col_ID = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_ScaleModel = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_ClassType = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_ScaleName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_ExportPath = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_RunPath = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_ConversionFactor = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_ScaleWeight = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_ScalePrice = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Col_HideFirstRow = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.SaveFileDialog = New System.Windows.Forms.SaveFileDialog()
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.Btn_CloseSol = New System.Windows.Forms.Button()
        Me.GroupBox3.SuspendLayout()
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
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.GroupBox1)
        Me.GroupBox3.Controls.Add(Me.Btn_ScaleExportFile)
        Me.GroupBox3.Controls.Add(Me.Btn_ScaleRunexe)
        Me.GroupBox3.Controls.Add(Me.Panel4)
        Me.GroupBox3.Controls.Add(Me.Txt_ScaleRunexe)
        Me.GroupBox3.Controls.Add(Me.Panel1)
        Me.GroupBox3.Controls.Add(Me.Cmb_ConversionFactor)
        Me.GroupBox3.Controls.Add(Me.Txt_ScaleExportFile)
        Me.GroupBox3.Controls.Add(Me.Panel5)
        Me.GroupBox3.Controls.Add(Me.Txt_ScaleName)
        Me.GroupBox3.Controls.Add(Me.Panel3)
        Me.GroupBox3.Controls.Add(Me.Txt_ClassType)
        Me.GroupBox3.Controls.Add(Me.Label7)
        Me.GroupBox3.Controls.Add(Me.Label6)
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Controls.Add(Me.Label2)
        Me.GroupBox3.Controls.Add(Me.Cmb_ScaleModel)
        Me.GroupBox3.Controls.Add(Me.Label12)
        Me.GroupBox3.Controls.Add(Me.ToolStrip1)
        Me.GroupBox3.Controls.Add(Me.Cb_HideFirstRow)
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'GroupBox1
        '
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Controls.Add(Me.RB_ScalePrice)
        Me.GroupBox1.Controls.Add(Me.RB_ScaleWeight)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'RB_ScalePrice
        '
        resources.ApplyResources(Me.RB_ScalePrice, "RB_ScalePrice")
        Me.RB_ScalePrice.Name = "RB_ScalePrice"
        Me.RB_ScalePrice.UseVisualStyleBackColor = True
        '
        'RB_ScaleWeight
        '
        resources.ApplyResources(Me.RB_ScaleWeight, "RB_ScaleWeight")
        Me.RB_ScaleWeight.Checked = True
        Me.RB_ScaleWeight.Name = "RB_ScaleWeight"
        Me.RB_ScaleWeight.TabStop = True
        Me.RB_ScaleWeight.UseVisualStyleBackColor = True
        '
        'Btn_ScaleExportFile
        '
        resources.ApplyResources(Me.Btn_ScaleExportFile, "Btn_ScaleExportFile")
        Me.Btn_ScaleExportFile.Name = "Btn_ScaleExportFile"
        Me.Btn_ScaleExportFile.UseVisualStyleBackColor = True
        '
        'Btn_ScaleRunexe
        '
        resources.ApplyResources(Me.Btn_ScaleRunexe, "Btn_ScaleRunexe")
        Me.Btn_ScaleRunexe.Name = "Btn_ScaleRunexe"
        Me.Btn_ScaleRunexe.UseVisualStyleBackColor = True
        '
        'Panel4
        '
        resources.ApplyResources(Me.Panel4, "Panel4")
        Me.Panel4.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Panel4.Name = "Panel4"
        '
        'Txt_ScaleRunexe
        '
        resources.ApplyResources(Me.Txt_ScaleRunexe, "Txt_ScaleRunexe")
        Me.Txt_ScaleRunexe.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Txt_ScaleRunexe.Name = "Txt_ScaleRunexe"
        '
        'Panel1
        '
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Panel1.Name = "Panel1"
        '
        'Cmb_ConversionFactor
        '
        resources.ApplyResources(Me.Cmb_ConversionFactor, "Cmb_ConversionFactor")
        Me.Cmb_ConversionFactor.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.Cmb_ConversionFactor.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.Cmb_ConversionFactor.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.Cmb_ConversionFactor.FormattingEnabled = True
        Me.Cmb_ConversionFactor.Items.AddRange(New Object() {resources.GetString("Cmb_ConversionFactor.Items"), resources.GetString("Cmb_ConversionFactor.Items1"), resources.GetString("Cmb_ConversionFactor.Items2"), resources.GetString("Cmb_ConversionFactor.Items3"), resources.GetString("Cmb_ConversionFactor.Items4")})
        Me.Cmb_ConversionFactor.Name = "Cmb_ConversionFactor"
        '
        'Txt_ScaleExportFile
        '
        resources.ApplyResources(Me.Txt_ScaleExportFile, "Txt_ScaleExportFile")
        Me.Txt_ScaleExportFile.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Txt_ScaleExportFile.Name = "Txt_ScaleExportFile"
        '
        'Panel5
        '
        resources.ApplyResources(Me.Panel5, "Panel5")
        Me.Panel5.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Panel5.Name = "Panel5"
        '
        'Txt_ScaleName
        '
        resources.ApplyResources(Me.Txt_ScaleName, "Txt_ScaleName")
        Me.Txt_ScaleName.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Txt_ScaleName.Name = "Txt_ScaleName"
        '
        'Panel3
        '
        resources.ApplyResources(Me.Panel3, "Panel3")
        Me.Panel3.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Panel3.Name = "Panel3"
        '
        'Txt_ClassType
        '
        resources.ApplyResources(Me.Txt_ClassType, "Txt_ClassType")
        Me.Txt_ClassType.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Txt_ClassType.Name = "Txt_ClassType"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label7.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label7.Name = "Label7"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label6.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label6.Name = "Label6"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label5.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label5.Name = "Label5"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label4.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label4.Name = "Label4"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label2.Name = "Label2"
        '
        'Cmb_ScaleModel
        '
        resources.ApplyResources(Me.Cmb_ScaleModel, "Cmb_ScaleModel")
        Me.Cmb_ScaleModel.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.Cmb_ScaleModel.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.Cmb_ScaleModel.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.Cmb_ScaleModel.FormattingEnabled = True
        Me.Cmb_ScaleModel.Items.AddRange(New Object() {resources.GetString("Cmb_ScaleModel.Items"), resources.GetString("Cmb_ScaleModel.Items1"), resources.GetString("Cmb_ScaleModel.Items2"), resources.GetString("Cmb_ScaleModel.Items3"), resources.GetString("Cmb_ScaleModel.Items4"), resources.GetString("Cmb_ScaleModel.Items5"), resources.GetString("Cmb_ScaleModel.Items6")})
        Me.Cmb_ScaleModel.Name = "Cmb_ScaleModel"
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label12.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label12.Name = "Label12"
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
        'Btn_Delete
        '
        resources.ApplyResources(Me.Btn_Delete, "Btn_Delete")
        Me.Btn_Delete.Image = My.Resources.Resources.delete
        Me.Btn_Delete.Name = "Btn_Delete"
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
        'Cb_HideFirstRow
        '
        resources.ApplyResources(Me.Cb_HideFirstRow, "Cb_HideFirstRow")
        Me.Cb_HideFirstRow.Checked = True
        Me.Cb_HideFirstRow.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Cb_HideFirstRow.Name = "Cb_HideFirstRow"
        Me.Cb_HideFirstRow.UseVisualStyleBackColor = True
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
        DataGridViewCellStyle44.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle44.Font = New System.Drawing.Font("Times New Roman", 10.0!, System.Drawing.FontStyle.Bold)
        Me.gv_data.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle44
        Me.gv_data.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.gv_data.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.gv_data.BackgroundColor = System.Drawing.Color.White
        Me.gv_data.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.gv_data.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        DataGridViewCellStyle45.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle45.BackColor = System.Drawing.Color.Indigo
        DataGridViewCellStyle45.Font = New System.Drawing.Font("Times New Roman", 10.0!, System.Drawing.FontStyle.Bold)
        DataGridViewCellStyle45.ForeColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle45.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle45.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle45.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gv_data.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle45
        Me.gv_data.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gv_data.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Col_ID, Me.Col_ScaleModel, Me.Col_ClassType, Me.Col_ScaleName, Me.Col_ExportPath, Me.Col_RunPath, Me.Col_ConversionFactor, Me.Col_ScaleWeight, Me.Col_ScalePrice, Me.Col_HideFirstRow})
        DataGridViewCellStyle46.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle46.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle46.Font = New System.Drawing.Font("Times New Roman", 10.0!, System.Drawing.FontStyle.Bold)
        DataGridViewCellStyle46.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle46.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle46.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle46.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.gv_data.DefaultCellStyle = DataGridViewCellStyle46
        resources.ApplyResources(Me.gv_data, "gv_data")
        Me.gv_data.EnableHeadersVisualStyles = False
        Me.gv_data.GridColor = System.Drawing.Color.LightCyan
        Me.gv_data.MultiSelect = False
        Me.gv_data.Name = "gv_data"
        Me.gv_data.ReadOnly = True
        DataGridViewCellStyle47.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle47.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle47.Font = New System.Drawing.Font("Times New Roman", 10.0!, System.Drawing.FontStyle.Bold)
        DataGridViewCellStyle47.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle47.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle47.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle47.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.gv_data.RowHeadersDefaultCellStyle = DataGridViewCellStyle47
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
        'Col_ScaleModel
        '
        Me.Col_ScaleModel.DataPropertyName = "ScaleModel"
        resources.ApplyResources(Me.Col_ScaleModel, "Col_ScaleModel")
        Me.Col_ScaleModel.Name = "Col_ScaleModel"
        Me.Col_ScaleModel.ReadOnly = True
        '
        'Col_ClassType
        '
        Me.Col_ClassType.DataPropertyName = "ClassType"
        Me.Col_ClassType.FillWeight = 30.0!
        resources.ApplyResources(Me.Col_ClassType, "Col_ClassType")
        Me.Col_ClassType.Name = "Col_ClassType"
        Me.Col_ClassType.ReadOnly = True
        '
        'Col_ScaleName
        '
        Me.Col_ScaleName.DataPropertyName = "ScaleName"
        Me.Col_ScaleName.FillWeight = 80.0!
        resources.ApplyResources(Me.Col_ScaleName, "Col_ScaleName")
        Me.Col_ScaleName.Name = "Col_ScaleName"
        Me.Col_ScaleName.ReadOnly = True
        '
        'Col_ExportPath
        '
        Me.Col_ExportPath.DataPropertyName = "ExportPath"
        resources.ApplyResources(Me.Col_ExportPath, "Col_ExportPath")
        Me.Col_ExportPath.Name = "Col_ExportPath"
        Me.Col_ExportPath.ReadOnly = True
        '
        'Col_RunPath
        '
        Me.Col_RunPath.DataPropertyName = "RunPath"
        resources.ApplyResources(Me.Col_RunPath, "Col_RunPath")
        Me.Col_RunPath.Name = "Col_RunPath"
        Me.Col_RunPath.ReadOnly = True
        '
        'Col_ConversionFactor
        '
        Me.Col_ConversionFactor.DataPropertyName = "ConversionFactor"
        resources.ApplyResources(Me.Col_ConversionFactor, "Col_ConversionFactor")
        Me.Col_ConversionFactor.Name = "Col_ConversionFactor"
        Me.Col_ConversionFactor.ReadOnly = True
        '
        'Col_ScaleWeight
        '
        Me.Col_ScaleWeight.DataPropertyName = "ScaleWeight"
        resources.ApplyResources(Me.Col_ScaleWeight, "Col_ScaleWeight")
        Me.Col_ScaleWeight.Name = "Col_ScaleWeight"
        Me.Col_ScaleWeight.ReadOnly = True
        '
        'Col_ScalePrice
        '
        Me.Col_ScalePrice.DataPropertyName = "ScalePrice"
        resources.ApplyResources(Me.Col_ScalePrice, "Col_ScalePrice")
        Me.Col_ScalePrice.Name = "Col_ScalePrice"
        Me.Col_ScalePrice.ReadOnly = True
        '
        'Col_HideFirstRow
        '
        Me.Col_HideFirstRow.DataPropertyName = "HideFirstRow"
        resources.ApplyResources(Me.Col_HideFirstRow, "Col_HideFirstRow")
        Me.Col_HideFirstRow.Name = "Col_HideFirstRow"
        Me.Col_HideFirstRow.ReadOnly = True
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Indigo
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.ForeColor = System.Drawing.SystemColors.Window
        Me.Label3.Name = "Label3"
        '
        'SaveFileDialog
        '
        '
        'OpenFileDialog
        '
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
        'Frm_ScaleSettings
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Btn_CloseSol)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Label3)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.Name = "Frm_ScaleSettings"
        Me.Controls.SetChildIndex(Me.Label3, 0)
        Me.Controls.SetChildIndex(Me.lbl_Error, 0)
        Me.Controls.SetChildIndex(Me.GroupBox2, 0)
        Me.Controls.SetChildIndex(Me.GroupBox3, 0)
        Me.Controls.SetChildIndex(Me.Btn_CloseSol, 0)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.gv_data, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents Btn_Add As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents Btn_Edit As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel2 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents Btn_Delete As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel3 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents Btn_Refresh As System.Windows.Forms.ToolStripButton
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents gv_data As DataGridView
    Friend WithEvents Cb_HideFirstRow As CheckBox
    Friend WithEvents Label3 As Label
    Friend WithEvents Panel4 As Panel
    Friend WithEvents Txt_ScaleRunexe As TextBox
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Cmb_ConversionFactor As ComboBox
    Friend WithEvents Txt_ScaleExportFile As TextBox
    Friend WithEvents Panel5 As Panel
    Friend WithEvents Txt_ScaleName As TextBox
    Friend WithEvents Panel3 As Panel
    Friend WithEvents Txt_ClassType As TextBox
    Friend WithEvents Label7 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Cmb_ScaleModel As ComboBox
    Friend WithEvents Label12 As Label
    Friend WithEvents Btn_ScaleRunexe As Button
    Friend WithEvents Btn_ScaleExportFile As Button
    Friend WithEvents SaveFileDialog As SaveFileDialog
    Friend WithEvents OpenFileDialog As OpenFileDialog
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents RB_ScalePrice As RadioButton
    Friend WithEvents RB_ScaleWeight As RadioButton
    Friend WithEvents Col_ID As DataGridViewTextBoxColumn
    Friend WithEvents Col_ScaleModel As DataGridViewTextBoxColumn
    Friend WithEvents Col_ClassType As DataGridViewTextBoxColumn
    Friend WithEvents Col_ScaleName As DataGridViewTextBoxColumn
    Friend WithEvents Col_ExportPath As DataGridViewTextBoxColumn
    Friend WithEvents Col_RunPath As DataGridViewTextBoxColumn
    Friend WithEvents Col_ConversionFactor As DataGridViewTextBoxColumn
    Friend WithEvents Col_ScaleWeight As DataGridViewTextBoxColumn
    Friend WithEvents Col_ScalePrice As DataGridViewTextBoxColumn
    Friend WithEvents Col_HideFirstRow As DataGridViewCheckBoxColumn
    Friend WithEvents Btn_CloseSol As Button
End Class
