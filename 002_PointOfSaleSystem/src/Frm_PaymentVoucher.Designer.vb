<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_PaymentVoucher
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_PaymentVoucher))
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.TV_Vouchers = New System.Windows.Forms.TreeView()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.Btn_Add = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.Btn_Edit = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.Btn_Delete = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel3 = New System.Windows.Forms.ToolStripLabel()
        Me.Btn_Refresh = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel4 = New System.Windows.Forms.ToolStripLabel()
        Me.Btn_Print = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel5 = New System.Windows.Forms.ToolStripLabel()
        Me.Btn_Exit = New System.Windows.Forms.ToolStripButton()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txtReceiptVouchVal = New System.Windows.Forms.TextBox()
        Me.RB_Cheque = New System.Windows.Forms.RadioButton()
        Me.RB_Cash = New System.Windows.Forms.RadioButton()
        Me.Txt_ChequeNo = New System.Windows.Forms.TextBox()
        Me.Txt_Bank = New System.Windows.Forms.TextBox()
        Me.Txt_ForValue = New System.Windows.Forms.TextBox()
        Me.Txt_TextValue = New System.Windows.Forms.TextBox()
        Me.Dtp_Date = New System.Windows.Forms.DateTimePicker()
        Me.lbl_ChequeNoEn = New System.Windows.Forms.Label()
        Me.lbl_BankEn = New System.Windows.Forms.Label()
        Me.lbl_Bank = New System.Windows.Forms.Label()
        Me.Cmb_Supplier = New System.Windows.Forms.ComboBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Dtp_RegisterDate = New System.Windows.Forms.DateTimePicker()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.lbl_BankDot = New System.Windows.Forms.Label()
        Me.lbl_ChequeDot = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.lbl_ChequeNo = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Txt_No = New System.Windows.Forms.TextBox()
        Me.Txt_Fils = New System.Windows.Forms.TextBox()
        Me.Txt_JD = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Txt_CardNo = New System.Windows.Forms.TextBox()
        Me.GroupBox4.SuspendLayout
        Me.GroupBox3.SuspendLayout
        Me.ToolStrip1.SuspendLayout
        Me.GroupBox1.SuspendLayout
        Me.SuspendLayout
        '
        'lbl_Error
        '
        resources.ApplyResources(Me.lbl_Error, "lbl_Error")
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.TV_Vouchers)
        resources.ApplyResources(Me.GroupBox4, "GroupBox4")
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.TabStop = false
        '
        'TV_Vouchers
        '
        resources.ApplyResources(Me.TV_Vouchers, "TV_Vouchers")
        Me.TV_Vouchers.Name = "TV_Vouchers"
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.GroupBox3.Controls.Add(Me.ToolStrip1)
        resources.ApplyResources(Me.GroupBox3, "GroupBox3")
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.TabStop = false
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.SystemColors.ButtonHighlight
        resources.ApplyResources(Me.ToolStrip1, "ToolStrip1")
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Btn_Add, Me.ToolStripLabel1, Me.Btn_Edit, Me.ToolStripLabel2, Me.Btn_Delete, Me.ToolStripLabel3, Me.Btn_Refresh, Me.ToolStripLabel4, Me.Btn_Print, Me.ToolStripLabel5, Me.Btn_Exit})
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
        'ToolStripLabel4
        '
        Me.ToolStripLabel4.Name = "ToolStripLabel4"
        resources.ApplyResources(Me.ToolStripLabel4, "ToolStripLabel4")
        '
        'Btn_Print
        '
        resources.ApplyResources(Me.Btn_Print, "Btn_Print")
        Me.Btn_Print.Image = My.Resources.Resources.printer
        Me.Btn_Print.Name = "Btn_Print"
        '
        'ToolStripLabel5
        '
        Me.ToolStripLabel5.Name = "ToolStripLabel5"
        resources.ApplyResources(Me.ToolStripLabel5, "ToolStripLabel5")
        '
        'Btn_Exit
        '
        resources.ApplyResources(Me.Btn_Exit, "Btn_Exit")
        Me.Btn_Exit.Image = My.Resources.Resources.exit1
        Me.Btn_Exit.Name = "Btn_Exit"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label14)
        Me.GroupBox1.Controls.Add(Me.txtReceiptVouchVal)
        Me.GroupBox1.Controls.Add(Me.RB_Cheque)
        Me.GroupBox1.Controls.Add(Me.RB_Cash)
        Me.GroupBox1.Controls.Add(Me.Txt_ChequeNo)
        Me.GroupBox1.Controls.Add(Me.Txt_Bank)
        Me.GroupBox1.Controls.Add(Me.Txt_ForValue)
        Me.GroupBox1.Controls.Add(Me.Txt_TextValue)
        Me.GroupBox1.Controls.Add(Me.Dtp_Date)
        Me.GroupBox1.Controls.Add(Me.lbl_ChequeNoEn)
        Me.GroupBox1.Controls.Add(Me.lbl_BankEn)
        Me.GroupBox1.Controls.Add(Me.lbl_Bank)
        Me.GroupBox1.Controls.Add(Me.Cmb_Supplier)
        Me.GroupBox1.Controls.Add(Me.Label23)
        Me.GroupBox1.Controls.Add(Me.Label19)
        Me.GroupBox1.Controls.Add(Me.Dtp_RegisterDate)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Controls.Add(Me.Label18)
        Me.GroupBox1.Controls.Add(Me.Label17)
        Me.GroupBox1.Controls.Add(Me.Label16)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label11)
        Me.GroupBox1.Controls.Add(Me.lbl_BankDot)
        Me.GroupBox1.Controls.Add(Me.lbl_ChequeDot)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.Label9)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label30)
        Me.GroupBox1.Controls.Add(Me.Label21)
        Me.GroupBox1.Controls.Add(Me.Label20)
        Me.GroupBox1.Controls.Add(Me.Label31)
        Me.GroupBox1.Controls.Add(Me.Label26)
        Me.GroupBox1.Controls.Add(Me.lbl_ChequeNo)
        Me.GroupBox1.Controls.Add(Me.Label22)
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Txt_No)
        Me.GroupBox1.Controls.Add(Me.Txt_Fils)
        Me.GroupBox1.Controls.Add(Me.Txt_JD)
        Me.GroupBox1.Controls.Add(Me.Label15)
        Me.GroupBox1.Controls.Add(Me.Txt_CardNo)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = false
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.Name = "Label14"
        '
        'txtReceiptVouchVal
        '
        resources.ApplyResources(Me.txtReceiptVouchVal, "txtReceiptVouchVal")
        Me.txtReceiptVouchVal.BackColor = System.Drawing.Color.FromArgb(CType(CType(255,Byte),Integer), CType(CType(128,Byte),Integer), CType(CType(128,Byte),Integer))
        Me.txtReceiptVouchVal.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtReceiptVouchVal.Name = "txtReceiptVouchVal"
        '
        'RB_Cheque
        '
        resources.ApplyResources(Me.RB_Cheque, "RB_Cheque")
        Me.RB_Cheque.Name = "RB_Cheque"
        Me.RB_Cheque.UseVisualStyleBackColor = true
        '
        'RB_Cash
        '
        resources.ApplyResources(Me.RB_Cash, "RB_Cash")
        Me.RB_Cash.Checked = true
        Me.RB_Cash.Name = "RB_Cash"
        Me.RB_Cash.TabStop = true
        Me.RB_Cash.UseVisualStyleBackColor = true
        '
        'Txt_ChequeNo
        '
        resources.ApplyResources(Me.Txt_ChequeNo, "Txt_ChequeNo")
        Me.Txt_ChequeNo.Name = "Txt_ChequeNo"
        '
        'Txt_Bank
        '
        resources.ApplyResources(Me.Txt_Bank, "Txt_Bank")
        Me.Txt_Bank.Name = "Txt_Bank"
        '
        'Txt_ForValue
        '
        resources.ApplyResources(Me.Txt_ForValue, "Txt_ForValue")
        Me.Txt_ForValue.Name = "Txt_ForValue"
        '
        'Txt_TextValue
        '
        resources.ApplyResources(Me.Txt_TextValue, "Txt_TextValue")
        Me.Txt_TextValue.Name = "Txt_TextValue"
        Me.Txt_TextValue.ReadOnly = true
        '
        'Dtp_Date
        '
        resources.ApplyResources(Me.Dtp_Date, "Dtp_Date")
        Me.Dtp_Date.Name = "Dtp_Date"
        '
        'lbl_ChequeNoEn
        '
        resources.ApplyResources(Me.lbl_ChequeNoEn, "lbl_ChequeNoEn")
        Me.lbl_ChequeNoEn.Name = "lbl_ChequeNoEn"
        '
        'lbl_BankEn
        '
        resources.ApplyResources(Me.lbl_BankEn, "lbl_BankEn")
        Me.lbl_BankEn.Name = "lbl_BankEn"
        '
        'lbl_Bank
        '
        resources.ApplyResources(Me.lbl_Bank, "lbl_Bank")
        Me.lbl_Bank.Name = "lbl_Bank"
        '
        'Cmb_Supplier
        '
        resources.ApplyResources(Me.Cmb_Supplier, "Cmb_Supplier")
        Me.Cmb_Supplier.FormattingEnabled = true
        Me.Cmb_Supplier.Name = "Cmb_Supplier"
        '
        'Label23
        '
        resources.ApplyResources(Me.Label23, "Label23")
        Me.Label23.Name = "Label23"
        '
        'Label19
        '
        resources.ApplyResources(Me.Label19, "Label19")
        Me.Label19.Name = "Label19"
        '
        'Dtp_RegisterDate
        '
        resources.ApplyResources(Me.Dtp_RegisterDate, "Dtp_RegisterDate")
        Me.Dtp_RegisterDate.Name = "Dtp_RegisterDate"
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.Name = "Label12"
        '
        'Label18
        '
        resources.ApplyResources(Me.Label18, "Label18")
        Me.Label18.Name = "Label18"
        '
        'Label17
        '
        resources.ApplyResources(Me.Label17, "Label17")
        Me.Label17.Name = "Label17"
        '
        'Label16
        '
        resources.ApplyResources(Me.Label16, "Label16")
        Me.Label16.Name = "Label16"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.Name = "Label7"
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        '
        'lbl_BankDot
        '
        resources.ApplyResources(Me.lbl_BankDot, "lbl_BankDot")
        Me.lbl_BankDot.Name = "lbl_BankDot"
        '
        'lbl_ChequeDot
        '
        resources.ApplyResources(Me.lbl_ChequeDot, "lbl_ChequeDot")
        Me.lbl_ChequeDot.Name = "lbl_ChequeDot"
        '
        'Label8
        '
        resources.ApplyResources(Me.Label8, "Label8")
        Me.Label8.Name = "Label8"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.Name = "Label5"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.Name = "Label4"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.Name = "Label3"
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'Label30
        '
        resources.ApplyResources(Me.Label30, "Label30")
        Me.Label30.Name = "Label30"
        '
        'Label21
        '
        resources.ApplyResources(Me.Label21, "Label21")
        Me.Label21.Name = "Label21"
        '
        'Label20
        '
        resources.ApplyResources(Me.Label20, "Label20")
        Me.Label20.Name = "Label20"
        '
        'Label31
        '
        resources.ApplyResources(Me.Label31, "Label31")
        Me.Label31.Name = "Label31"
        '
        'Label26
        '
        resources.ApplyResources(Me.Label26, "Label26")
        Me.Label26.Name = "Label26"
        '
        'lbl_ChequeNo
        '
        resources.ApplyResources(Me.lbl_ChequeNo, "lbl_ChequeNo")
        Me.lbl_ChequeNo.Name = "lbl_ChequeNo"
        '
        'Label22
        '
        resources.ApplyResources(Me.Label22, "Label22")
        Me.Label22.Name = "Label22"
        '
        'Label13
        '
        resources.ApplyResources(Me.Label13, "Label13")
        Me.Label13.Name = "Label13"
        '
        'Label10
        '
        resources.ApplyResources(Me.Label10, "Label10")
        Me.Label10.Name = "Label10"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.Name = "Label6"
        '
        'Txt_No
        '
        resources.ApplyResources(Me.Txt_No, "Txt_No")
        Me.Txt_No.Name = "Txt_No"
        Me.Txt_No.ReadOnly = true
        '
        'Txt_Fils
        '
        resources.ApplyResources(Me.Txt_Fils, "Txt_Fils")
        Me.Txt_Fils.Name = "Txt_Fils"
        '
        'Txt_JD
        '
        resources.ApplyResources(Me.Txt_JD, "Txt_JD")
        Me.Txt_JD.Name = "Txt_JD"
        '
        'Label15
        '
        resources.ApplyResources(Me.Label15, "Label15")
        Me.Label15.Name = "Label15"
        '
        'Txt_CardNo
        '
        resources.ApplyResources(Me.Txt_CardNo, "Txt_CardNo")
        Me.Txt_CardNo.Name = "Txt_CardNo"
        '
        'Frm_PaymentVoucher
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox4)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "Frm_PaymentVoucher"
        Me.Controls.SetChildIndex(Me.lbl_Error, 0)
        Me.Controls.SetChildIndex(Me.GroupBox4, 0)
        Me.Controls.SetChildIndex(Me.GroupBox3, 0)
        Me.Controls.SetChildIndex(Me.GroupBox1, 0)
        Me.GroupBox4.ResumeLayout(false)
        Me.GroupBox3.ResumeLayout(false)
        Me.GroupBox3.PerformLayout
        Me.ToolStrip1.ResumeLayout(false)
        Me.ToolStrip1.PerformLayout
        Me.GroupBox1.ResumeLayout(false)
        Me.GroupBox1.PerformLayout
        Me.ResumeLayout(false)

End Sub
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents Btn_Add As ToolStripButton
    Friend WithEvents ToolStripLabel1 As ToolStripLabel
    Friend WithEvents Btn_Edit As ToolStripButton
    Friend WithEvents ToolStripLabel2 As ToolStripLabel
    Friend WithEvents Btn_Delete As ToolStripButton
    Friend WithEvents ToolStripLabel3 As ToolStripLabel
    Friend WithEvents Btn_Refresh As ToolStripButton
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents Dtp_RegisterDate As DateTimePicker
    Friend WithEvents Label12 As Label
    Friend WithEvents Cmb_Supplier As ComboBox
    Friend WithEvents Label7 As Label
    Friend WithEvents Label11 As Label
    Friend WithEvents Label13 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents Txt_JD As TextBox
    Friend WithEvents Txt_CardNo As TextBox
    Friend WithEvents Label15 As Label
    Friend WithEvents lbl_BankEn As Label
    Friend WithEvents lbl_Bank As Label
    Friend WithEvents Label23 As Label
    Friend WithEvents Label19 As Label
    Friend WithEvents Label18 As Label
    Friend WithEvents Label17 As Label
    Friend WithEvents Label16 As Label
    Friend WithEvents lbl_ChequeDot As Label
    Friend WithEvents Label21 As Label
    Friend WithEvents Label20 As Label
    Friend WithEvents lbl_ChequeNoEn As Label
    Friend WithEvents lbl_ChequeNo As Label
    Friend WithEvents Label22 As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents Txt_Fils As TextBox
    Friend WithEvents Label8 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label30 As Label
    Friend WithEvents Label31 As Label
    Friend WithEvents Label26 As Label
    Friend WithEvents Txt_ChequeNo As TextBox
    Friend WithEvents Txt_Bank As TextBox
    Friend WithEvents Txt_ForValue As TextBox
    Friend WithEvents Txt_TextValue As TextBox
    Friend WithEvents Dtp_Date As DateTimePicker
    Friend WithEvents lbl_BankDot As Label
    Friend WithEvents Txt_No As TextBox
    Friend WithEvents RB_Cheque As RadioButton
    Friend WithEvents RB_Cash As RadioButton
    Friend WithEvents ToolStripLabel4 As ToolStripLabel
    Friend WithEvents Btn_Print As ToolStripButton
    Friend WithEvents ToolStripLabel5 As ToolStripLabel
    Friend WithEvents Btn_Exit As ToolStripButton
    Friend WithEvents txtReceiptVouchVal As TextBox
    Friend WithEvents Label14 As Label
    Friend WithEvents TV_Vouchers As TreeView
End Class
