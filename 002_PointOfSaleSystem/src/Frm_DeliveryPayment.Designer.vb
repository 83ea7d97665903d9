<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_DeliveryPayment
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_DeliveryPayment))
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lbl_selecttotalcharge = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.btn_exit = New System.Windows.Forms.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lbl_tip = New System.Windows.Forms.Label()
        Me.Button10 = New System.Windows.Forms.Button()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.btn_01 = New System.Windows.Forms.Button()
        Me.btn_02 = New System.Windows.Forms.Button()
        Me.btn_dot1 = New System.Windows.Forms.Button()
        Me.btn_1 = New System.Windows.Forms.Button()
        Me.btn_2 = New System.Windows.Forms.Button()
        Me.btn_3 = New System.Windows.Forms.Button()
        Me.btn_4 = New System.Windows.Forms.Button()
        Me.btn_5 = New System.Windows.Forms.Button()
        Me.btn_9 = New System.Windows.Forms.Button()
        Me.btn_8 = New System.Windows.Forms.Button()
        Me.btn_7 = New System.Windows.Forms.Button()
        Me.btn_6 = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.col_chk = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.col_PaymentInfo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.col_PrsAuth = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.col_Tip = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.col_GrandTotal = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lbl_SelectPayment = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel4.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Panel1)
        Me.GroupBox1.Controls.Add(Me.GroupBox2)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.lbl_selecttotalcharge)
        Me.Panel1.Controls.Add(Me.Panel3)
        Me.Panel1.Controls.Add(Me.Panel2)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'lbl_selecttotalcharge
        '
        resources.ApplyResources(Me.lbl_selecttotalcharge, "lbl_selecttotalcharge")
        Me.lbl_selecttotalcharge.ForeColor = System.Drawing.Color.DarkRed
        Me.lbl_selecttotalcharge.Name = "lbl_selecttotalcharge"
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.Button1)
        Me.Panel3.Controls.Add(Me.btn_exit)
        resources.ApplyResources(Me.Panel3, "Panel3")
        Me.Panel3.Name = "Panel3"
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.LimeGreen
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.ForeColor = System.Drawing.SystemColors.Window
        Me.Button1.Name = "Button1"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'btn_exit
        '
        Me.btn_exit.BackColor = System.Drawing.Color.Red
        resources.ApplyResources(Me.btn_exit, "btn_exit")
        Me.btn_exit.ForeColor = System.Drawing.SystemColors.Window
        Me.btn_exit.Name = "btn_exit"
        Me.btn_exit.UseVisualStyleBackColor = False
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Label5)
        Me.Panel2.Controls.Add(Me.Label4)
        Me.Panel2.Controls.Add(Me.Label3)
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Controls.Add(Me.lbl_tip)
        Me.Panel2.Controls.Add(Me.Button10)
        Me.Panel2.Controls.Add(Me.Button9)
        Me.Panel2.Controls.Add(Me.Button8)
        Me.Panel2.Controls.Add(Me.Button7)
        Me.Panel2.Controls.Add(Me.Button6)
        Me.Panel2.Controls.Add(Me.Button5)
        Me.Panel2.Controls.Add(Me.Button4)
        Me.Panel2.Controls.Add(Me.Button3)
        Me.Panel2.Controls.Add(Me.Button2)
        Me.Panel2.Controls.Add(Me.btn_01)
        Me.Panel2.Controls.Add(Me.btn_02)
        Me.Panel2.Controls.Add(Me.btn_dot1)
        Me.Panel2.Controls.Add(Me.btn_1)
        Me.Panel2.Controls.Add(Me.btn_2)
        Me.Panel2.Controls.Add(Me.btn_3)
        Me.Panel2.Controls.Add(Me.btn_4)
        Me.Panel2.Controls.Add(Me.btn_5)
        Me.Panel2.Controls.Add(Me.btn_9)
        Me.Panel2.Controls.Add(Me.btn_8)
        Me.Panel2.Controls.Add(Me.btn_7)
        Me.Panel2.Controls.Add(Me.btn_6)
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Name = "Panel2"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.BackColor = System.Drawing.Color.Gray
        Me.Label5.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label5.ForeColor = System.Drawing.Color.Yellow
        Me.Label5.Name = "Label5"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.BackColor = System.Drawing.Color.Gray
        Me.Label4.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label4.ForeColor = System.Drawing.Color.Yellow
        Me.Label4.Name = "Label4"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.BackColor = System.Drawing.Color.Gray
        Me.Label3.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label3.ForeColor = System.Drawing.Color.Yellow
        Me.Label3.Name = "Label3"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.BackColor = System.Drawing.Color.Gray
        Me.Label2.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.Label2.ForeColor = System.Drawing.Color.Yellow
        Me.Label2.Name = "Label2"
        '
        'lbl_tip
        '
        resources.ApplyResources(Me.lbl_tip, "lbl_tip")
        Me.lbl_tip.BackColor = System.Drawing.Color.Gray
        Me.lbl_tip.FlatStyle = System.Windows.Forms.FlatStyle.System
        Me.lbl_tip.ForeColor = System.Drawing.Color.Yellow
        Me.lbl_tip.Name = "lbl_tip"
        '
        'Button10
        '
        Me.Button10.BackColor = System.Drawing.Color.Gray
        resources.ApplyResources(Me.Button10, "Button10")
        Me.Button10.ForeColor = System.Drawing.SystemColors.Window
        Me.Button10.Name = "Button10"
        Me.Button10.UseVisualStyleBackColor = False
        '
        'Button9
        '
        Me.Button9.BackColor = System.Drawing.Color.LimeGreen
        resources.ApplyResources(Me.Button9, "Button9")
        Me.Button9.ForeColor = System.Drawing.SystemColors.Window
        Me.Button9.Name = "Button9"
        Me.Button9.UseVisualStyleBackColor = False
        '
        'Button8
        '
        Me.Button8.BackColor = System.Drawing.Color.Orange
        resources.ApplyResources(Me.Button8, "Button8")
        Me.Button8.ForeColor = System.Drawing.SystemColors.Window
        Me.Button8.Name = "Button8"
        Me.Button8.UseVisualStyleBackColor = False
        '
        'Button7
        '
        Me.Button7.BackColor = System.Drawing.Color.DimGray
        resources.ApplyResources(Me.Button7, "Button7")
        Me.Button7.ForeColor = System.Drawing.SystemColors.Window
        Me.Button7.Name = "Button7"
        Me.Button7.UseVisualStyleBackColor = False
        '
        'Button6
        '
        Me.Button6.BackColor = System.Drawing.Color.Gray
        resources.ApplyResources(Me.Button6, "Button6")
        Me.Button6.ForeColor = System.Drawing.SystemColors.Window
        Me.Button6.Name = "Button6"
        Me.Button6.UseVisualStyleBackColor = False
        '
        'Button5
        '
        Me.Button5.BackColor = System.Drawing.Color.Gray
        resources.ApplyResources(Me.Button5, "Button5")
        Me.Button5.ForeColor = System.Drawing.SystemColors.Window
        Me.Button5.Name = "Button5"
        Me.Button5.UseVisualStyleBackColor = False
        '
        'Button4
        '
        Me.Button4.BackColor = System.Drawing.Color.Gray
        resources.ApplyResources(Me.Button4, "Button4")
        Me.Button4.ForeColor = System.Drawing.SystemColors.Window
        Me.Button4.Name = "Button4"
        Me.Button4.UseVisualStyleBackColor = False
        '
        'Button3
        '
        Me.Button3.BackColor = System.Drawing.Color.Gray
        resources.ApplyResources(Me.Button3, "Button3")
        Me.Button3.ForeColor = System.Drawing.SystemColors.Window
        Me.Button3.Name = "Button3"
        Me.Button3.UseVisualStyleBackColor = False
        '
        'Button2
        '
        Me.Button2.BackColor = System.Drawing.Color.Red
        resources.ApplyResources(Me.Button2, "Button2")
        Me.Button2.ForeColor = System.Drawing.SystemColors.Window
        Me.Button2.Name = "Button2"
        Me.Button2.UseVisualStyleBackColor = False
        '
        'btn_01
        '
        Me.btn_01.BackColor = System.Drawing.Color.Blue
        resources.ApplyResources(Me.btn_01, "btn_01")
        Me.btn_01.ForeColor = System.Drawing.SystemColors.Control
        Me.btn_01.Name = "btn_01"
        Me.btn_01.TabStop = False
        Me.btn_01.UseVisualStyleBackColor = False
        '
        'btn_02
        '
        Me.btn_02.BackColor = System.Drawing.Color.Blue
        resources.ApplyResources(Me.btn_02, "btn_02")
        Me.btn_02.ForeColor = System.Drawing.SystemColors.Control
        Me.btn_02.Name = "btn_02"
        Me.btn_02.TabStop = False
        Me.btn_02.UseVisualStyleBackColor = False
        '
        'btn_dot1
        '
        Me.btn_dot1.BackColor = System.Drawing.Color.Gold
        resources.ApplyResources(Me.btn_dot1, "btn_dot1")
        Me.btn_dot1.ForeColor = System.Drawing.SystemColors.Control
        Me.btn_dot1.Name = "btn_dot1"
        Me.btn_dot1.TabStop = False
        Me.btn_dot1.UseVisualStyleBackColor = False
        '
        'btn_1
        '
        Me.btn_1.BackColor = System.Drawing.Color.Blue
        resources.ApplyResources(Me.btn_1, "btn_1")
        Me.btn_1.ForeColor = System.Drawing.SystemColors.Control
        Me.btn_1.Name = "btn_1"
        Me.btn_1.TabStop = False
        Me.btn_1.UseVisualStyleBackColor = False
        '
        'btn_2
        '
        Me.btn_2.BackColor = System.Drawing.Color.Blue
        resources.ApplyResources(Me.btn_2, "btn_2")
        Me.btn_2.ForeColor = System.Drawing.SystemColors.Control
        Me.btn_2.Name = "btn_2"
        Me.btn_2.TabStop = False
        Me.btn_2.UseVisualStyleBackColor = False
        '
        'btn_3
        '
        Me.btn_3.BackColor = System.Drawing.Color.Blue
        resources.ApplyResources(Me.btn_3, "btn_3")
        Me.btn_3.ForeColor = System.Drawing.SystemColors.Control
        Me.btn_3.Name = "btn_3"
        Me.btn_3.TabStop = False
        Me.btn_3.UseVisualStyleBackColor = False
        '
        'btn_4
        '
        Me.btn_4.BackColor = System.Drawing.Color.Blue
        resources.ApplyResources(Me.btn_4, "btn_4")
        Me.btn_4.ForeColor = System.Drawing.SystemColors.Control
        Me.btn_4.Name = "btn_4"
        Me.btn_4.TabStop = False
        Me.btn_4.UseVisualStyleBackColor = False
        '
        'btn_5
        '
        Me.btn_5.BackColor = System.Drawing.Color.Blue
        resources.ApplyResources(Me.btn_5, "btn_5")
        Me.btn_5.ForeColor = System.Drawing.SystemColors.Control
        Me.btn_5.Name = "btn_5"
        Me.btn_5.TabStop = False
        Me.btn_5.UseVisualStyleBackColor = False
        '
        'btn_9
        '
        Me.btn_9.BackColor = System.Drawing.Color.Blue
        resources.ApplyResources(Me.btn_9, "btn_9")
        Me.btn_9.ForeColor = System.Drawing.SystemColors.Control
        Me.btn_9.Name = "btn_9"
        Me.btn_9.TabStop = False
        Me.btn_9.UseVisualStyleBackColor = False
        '
        'btn_8
        '
        Me.btn_8.BackColor = System.Drawing.Color.Blue
        resources.ApplyResources(Me.btn_8, "btn_8")
        Me.btn_8.ForeColor = System.Drawing.SystemColors.Control
        Me.btn_8.Name = "btn_8"
        Me.btn_8.TabStop = False
        Me.btn_8.UseVisualStyleBackColor = False
        '
        'btn_7
        '
        Me.btn_7.BackColor = System.Drawing.Color.Blue
        resources.ApplyResources(Me.btn_7, "btn_7")
        Me.btn_7.ForeColor = System.Drawing.SystemColors.Control
        Me.btn_7.Name = "btn_7"
        Me.btn_7.TabStop = False
        Me.btn_7.UseVisualStyleBackColor = False
        '
        'btn_6
        '
        Me.btn_6.BackColor = System.Drawing.Color.Blue
        resources.ApplyResources(Me.btn_6, "btn_6")
        Me.btn_6.ForeColor = System.Drawing.SystemColors.Control
        Me.btn_6.Name = "btn_6"
        Me.btn_6.TabStop = False
        Me.btn_6.UseVisualStyleBackColor = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.DataGridView1)
        Me.GroupBox2.Controls.Add(Me.Panel4)
        Me.GroupBox2.Controls.Add(Me.lbl_SelectPayment)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AllowUserToResizeColumns = False
        Me.DataGridView1.AllowUserToResizeRows = False
        Me.DataGridView1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridView1.BackgroundColor = System.Drawing.SystemColors.Control
        Me.DataGridView1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DataGridView1.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.ControlDarkDark
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.ButtonFace
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.DataGridView1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.col_chk, Me.col_PaymentInfo, Me.col_PrsAuth, Me.col_Tip, Me.col_GrandTotal})
        resources.ApplyResources(Me.DataGridView1, "DataGridView1")
        Me.DataGridView1.EnableHeadersVisualStyles = False
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.RowHeadersWidthSizeMode = System.Windows.Forms.DataGridViewRowHeadersWidthSizeMode.AutoSizeToDisplayedHeaders
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView1.TabStop = False
        '
        'col_chk
        '
        Me.col_chk.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.col_chk.Frozen = True
        resources.ApplyResources(Me.col_chk, "col_chk")
        Me.col_chk.Name = "col_chk"
        Me.col_chk.ReadOnly = True
        '
        'col_PaymentInfo
        '
        Me.col_PaymentInfo.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.col_PaymentInfo.Frozen = True
        resources.ApplyResources(Me.col_PaymentInfo, "col_PaymentInfo")
        Me.col_PaymentInfo.Name = "col_PaymentInfo"
        Me.col_PaymentInfo.ReadOnly = True
        '
        'col_PrsAuth
        '
        Me.col_PrsAuth.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.col_PrsAuth.Frozen = True
        resources.ApplyResources(Me.col_PrsAuth, "col_PrsAuth")
        Me.col_PrsAuth.Name = "col_PrsAuth"
        Me.col_PrsAuth.ReadOnly = True
        '
        'col_Tip
        '
        Me.col_Tip.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.col_Tip.Frozen = True
        resources.ApplyResources(Me.col_Tip, "col_Tip")
        Me.col_Tip.Name = "col_Tip"
        Me.col_Tip.ReadOnly = True
        '
        'col_GrandTotal
        '
        Me.col_GrandTotal.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.col_GrandTotal.Frozen = True
        resources.ApplyResources(Me.col_GrandTotal, "col_GrandTotal")
        Me.col_GrandTotal.Name = "col_GrandTotal"
        Me.col_GrandTotal.ReadOnly = True
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.Label1)
        resources.ApplyResources(Me.Panel4, "Panel4")
        Me.Panel4.Name = "Panel4"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.DimGray
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.ForeColor = System.Drawing.Color.Red
        Me.Label1.Name = "Label1"
        '
        'lbl_SelectPayment
        '
        resources.ApplyResources(Me.lbl_SelectPayment, "lbl_SelectPayment")
        Me.lbl_SelectPayment.ForeColor = System.Drawing.Color.Red
        Me.lbl_SelectPayment.Name = "lbl_SelectPayment"
        '
        'Frm_DeliveryPayment
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "Frm_DeliveryPayment"
        Me.GroupBox1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel4.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents lbl_SelectPayment As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Public WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Private WithEvents btn_01 As System.Windows.Forms.Button
    Private WithEvents btn_02 As System.Windows.Forms.Button
    Private WithEvents btn_dot1 As System.Windows.Forms.Button
    Private WithEvents btn_1 As System.Windows.Forms.Button
    Private WithEvents btn_2 As System.Windows.Forms.Button
    Private WithEvents btn_3 As System.Windows.Forms.Button
    Private WithEvents btn_4 As System.Windows.Forms.Button
    Private WithEvents btn_5 As System.Windows.Forms.Button
    Private WithEvents btn_9 As System.Windows.Forms.Button
    Private WithEvents btn_8 As System.Windows.Forms.Button
    Private WithEvents btn_7 As System.Windows.Forms.Button
    Private WithEvents btn_6 As System.Windows.Forms.Button
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents btn_exit As System.Windows.Forms.Button
    Friend WithEvents lbl_selecttotalcharge As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lbl_tip As System.Windows.Forms.Label
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents col_chk As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents col_PaymentInfo As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents col_PrsAuth As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents col_Tip As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents col_GrandTotal As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
