<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_AddExpense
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_AddExpense))
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.Btn_Add = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.Btn_Edit = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.Btn_Delete = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel3 = New System.Windows.Forms.ToolStripLabel()
        Me.Btn_Refresh = New System.Windows.Forms.ToolStripButton()
        Me.Btn_addExpense = New System.Windows.Forms.Button()
        Me.Cmb_UserID = New System.Windows.Forms.ComboBox()
        Me.Cmb_GetExpense = New System.Windows.Forms.ComboBox()
        Me.Txt_Note = New System.Windows.Forms.TextBox()
        Me.Cmb_ExpenseID = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Dtp_DateExpense = New System.Windows.Forms.DateTimePicker()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Cb_IsActive = New System.Windows.Forms.CheckBox()
        Me.Txt_ExpenseValue = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.TV_Expense = New System.Windows.Forms.TreeView()
        Me.Btn_Search = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Txt_Search = New System.Windows.Forms.TextBox()
        Me.ErrorControls = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Btn_CloseSol = New System.Windows.Forms.Button()
        Me.GroupBox3.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.ErrorControls, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lbl_Error
        '
        resources.ApplyResources(Me.lbl_Error, "lbl_Error")
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Panel2)
        Me.GroupBox3.Controls.Add(Me.ToolStrip1)
        Me.GroupBox3.Controls.Add(Me.Btn_addExpense)
        Me.GroupBox3.Controls.Add(Me.Cmb_UserID)
        Me.GroupBox3.Controls.Add(Me.Cmb_GetExpense)
        Me.GroupBox3.Controls.Add(Me.Txt_Note)
        Me.GroupBox3.Controls.Add(Me.Cmb_ExpenseID)
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Controls.Add(Me.Label1)
        Me.GroupBox3.Controls.Add(Me.Label10)
        Me.GroupBox3.Controls.Add(Me.Dtp_DateExpense)
        Me.GroupBox3.Controls.Add(Me.Label2)
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Controls.Add(Me.Cb_IsActive)
        Me.GroupBox3.Controls.Add(Me.Txt_ExpenseValue)
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = False
        '
        'Panel2
        '
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Panel2.Name = "Panel2"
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
        'Btn_addExpense
        '
        resources.ApplyResources(Me.Btn_addExpense, "Btn_addExpense")
        Me.Btn_addExpense.Image = My.Resources.Resources.addbutton
        Me.Btn_addExpense.Name = "Btn_addExpense"
        Me.Btn_addExpense.UseVisualStyleBackColor = True
        '
        'Cmb_UserID
        '
        resources.ApplyResources(Me.Cmb_UserID, "Cmb_UserID")
        Me.Cmb_UserID.FormattingEnabled = True
        Me.Cmb_UserID.Name = "Cmb_UserID"
        '
        'Cmb_GetExpense
        '
        resources.ApplyResources(Me.Cmb_GetExpense, "Cmb_GetExpense")
        Me.Cmb_GetExpense.FormattingEnabled = True
        Me.Cmb_GetExpense.Name = "Cmb_GetExpense"
        '
        'Txt_Note
        '
        resources.ApplyResources(Me.Txt_Note, "Txt_Note")
        Me.Txt_Note.Name = "Txt_Note"
        '
        'Cmb_ExpenseID
        '
        resources.ApplyResources(Me.Cmb_ExpenseID, "Cmb_ExpenseID")
        Me.Cmb_ExpenseID.FormattingEnabled = True
        Me.Cmb_ExpenseID.Name = "Cmb_ExpenseID"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'Dtp_DateExpense
        '
        resources.ApplyResources(Me.Dtp_DateExpense, "Dtp_DateExpense")
        Me.Dtp_DateExpense.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.Dtp_DateExpense.Name = "Dtp_DateExpense"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.ForeColor = System.Drawing.Color.Red
        Me.Label2.Name = "Label2"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.ForeColor = System.Drawing.Color.Red
        Me.Label4.Name = "Label4"
        '
        'Cb_IsActive
        '
        resources.ApplyResources(Me.Cb_IsActive, "Cb_IsActive")
        Me.Cb_IsActive.Checked = True
        Me.Cb_IsActive.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Cb_IsActive.Name = "Cb_IsActive"
        Me.Cb_IsActive.UseVisualStyleBackColor = True
        '
        'Txt_ExpenseValue
        '
        resources.ApplyResources(Me.Txt_ExpenseValue, "Txt_ExpenseValue")
        Me.Txt_ExpenseValue.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Txt_ExpenseValue.Name = "Txt_ExpenseValue"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.TV_Expense)
        Me.GroupBox2.Controls.Add(Me.Btn_Search)
        Me.GroupBox2.Controls.Add(Me.Panel1)
        Me.GroupBox2.Controls.Add(Me.Txt_Search)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'TV_Expense
        '
        resources.ApplyResources(Me.TV_Expense, "TV_Expense")
        Me.TV_Expense.Name = "TV_Expense"
        '
        'Btn_Search
        '
        Me.Btn_Search.BackColor = System.Drawing.Color.Indigo
        resources.ApplyResources(Me.Btn_Search, "Btn_Search")
        Me.Btn_Search.ForeColor = System.Drawing.Color.White
        Me.Btn_Search.Name = "Btn_Search"
        Me.Btn_Search.UseVisualStyleBackColor = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.ActiveCaption
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'Txt_Search
        '
        Me.Txt_Search.BorderStyle = System.Windows.Forms.BorderStyle.None
        resources.ApplyResources(Me.Txt_Search, "Txt_Search")
        Me.Txt_Search.Name = "Txt_Search"
        '
        'ErrorControls
        '
        Me.ErrorControls.ContainerControl = Me
        resources.ApplyResources(Me.ErrorControls, "ErrorControls")
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.Color.Indigo
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.ForeColor = System.Drawing.SystemColors.Window
        Me.Label16.Name = "Label16"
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
        'Frm_AddExpense
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ControlBox = False
        Me.Controls.Add(Me.Btn_CloseSol)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Label16)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "Frm_AddExpense"
        Me.Controls.SetChildIndex(Me.lbl_Error, 0)
        Me.Controls.SetChildIndex(Me.Label16, 0)
        Me.Controls.SetChildIndex(Me.GroupBox2, 0)
        Me.Controls.SetChildIndex(Me.GroupBox3, 0)
        Me.Controls.SetChildIndex(Me.Btn_CloseSol, 0)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.ErrorControls, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox3 As Windows.Forms.GroupBox
    Friend WithEvents Label4 As Windows.Forms.Label
    Friend WithEvents Txt_ExpenseValue As Windows.Forms.TextBox
    Friend WithEvents ToolStrip1 As Windows.Forms.ToolStrip
    Friend WithEvents Btn_Add As Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel1 As Windows.Forms.ToolStripLabel
    Friend WithEvents Btn_Edit As Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel2 As Windows.Forms.ToolStripLabel
    Friend WithEvents Btn_Delete As Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripLabel3 As Windows.Forms.ToolStripLabel
    Friend WithEvents Btn_Refresh As Windows.Forms.ToolStripButton
    Friend WithEvents GroupBox2 As Windows.Forms.GroupBox
    Friend WithEvents Cmb_ExpenseID As Windows.Forms.ComboBox
    Friend WithEvents Label10 As Windows.Forms.Label
    Friend WithEvents Dtp_DateExpense As Windows.Forms.DateTimePicker
    Friend WithEvents Cmb_UserID As Windows.Forms.ComboBox
    Friend WithEvents Cmb_GetExpense As Windows.Forms.ComboBox
    Friend WithEvents Txt_Note As Windows.Forms.TextBox
    Friend WithEvents Label3 As Windows.Forms.Label
    Friend WithEvents Label1 As Windows.Forms.Label
    Friend WithEvents Cb_IsActive As Windows.Forms.CheckBox
    Friend WithEvents Btn_addExpense As Windows.Forms.Button
    Friend WithEvents ErrorControls As Windows.Forms.ErrorProvider
    Friend WithEvents Label2 As Windows.Forms.Label
    Friend WithEvents TV_Expense As Windows.Forms.TreeView
    Friend WithEvents Label16 As Windows.Forms.Label
    Friend WithEvents Panel2 As Windows.Forms.Panel
    Friend WithEvents Panel1 As Windows.Forms.Panel
    Friend WithEvents Txt_Search As Windows.Forms.TextBox
    Friend WithEvents Btn_Search As Windows.Forms.Button
    Friend WithEvents Btn_CloseSol As Windows.Forms.Button
End Class
