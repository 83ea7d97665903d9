<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_SystemSettings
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_SystemSettings))
        Me.CB_IsActive = New System.Windows.Forms.CheckBox()
        Me.cmd_PrinterCashName = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Cmb_PointNo = New System.Windows.Forms.ComboBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.Chk_IsTaxInclusive = New System.Windows.Forms.CheckBox()
        Me.ND_Copy = New NumberBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.CB_A4Invoice = New System.Windows.Forms.CheckBox()
        Me.cmd_PrinterBarcodeName = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Cb_PrinterKitchen = New System.Windows.Forms.CheckBox()
        Me.Btn_BackInv = New System.Windows.Forms.Button()
        Me.Btn_SaveInv = New System.Windows.Forms.Button()
        Me.Cmb_PrinterKitchen = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Cb_PrinterInv = New System.Windows.Forms.CheckBox()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.CB_AutoHold = New System.Windows.Forms.CheckBox()
        Me.Cb_SalesEnterActive = New System.Windows.Forms.CheckBox()
        Me.Btn_Back = New System.Windows.Forms.Button()
        Me.Btn_Save = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Txt_DisplayY = New System.Windows.Forms.TextBox()
        Me.Txt_DisplayX = New System.Windows.Forms.TextBox()
        Me.Cb_DisplayActive = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ND_Qty = New NumberBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.Btn_BackRestu = New System.Windows.Forms.Button()
        Me.Btn_SaveRestu = New System.Windows.Forms.Button()
        Me.Txt_HoldName = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Cb_RestaurantsActive = New System.Windows.Forms.CheckBox()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.Btn_Acc = New System.Windows.Forms.Button()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.Btn_VisaConn = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Btn_CloseSol = New System.Windows.Forms.Button()
        Me.TabControl1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        CType(Me.ND_Copy, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage1.SuspendLayout()
        CType(Me.ND_Qty, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lbl_Error
        '
        resources.ApplyResources(Me.lbl_Error, "lbl_Error")
        '
        'CB_IsActive
        '
        resources.ApplyResources(Me.CB_IsActive, "CB_IsActive")
        Me.CB_IsActive.Checked = True
        Me.CB_IsActive.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CB_IsActive.Name = "CB_IsActive"
        Me.CB_IsActive.UseVisualStyleBackColor = True
        '
        'cmd_PrinterCashName
        '
        resources.ApplyResources(Me.cmd_PrinterCashName, "cmd_PrinterCashName")
        Me.cmd_PrinterCashName.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cmd_PrinterCashName.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmd_PrinterCashName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.cmd_PrinterCashName.FormattingEnabled = True
        Me.cmd_PrinterCashName.Name = "cmd_PrinterCashName"
        '
        'Label12
        '
        resources.ApplyResources(Me.Label12, "Label12")
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label12.ForeColor = System.Drawing.Color.Navy
        Me.Label12.Name = "Label12"
        '
        'Cmb_PointNo
        '
        resources.ApplyResources(Me.Cmb_PointNo, "Cmb_PointNo")
        Me.Cmb_PointNo.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.Cmb_PointNo.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.Cmb_PointNo.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.Cmb_PointNo.FormattingEnabled = True
        Me.Cmb_PointNo.Name = "Cmb_PointNo"
        '
        'Label14
        '
        resources.ApplyResources(Me.Label14, "Label14")
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label14.ForeColor = System.Drawing.Color.Navy
        Me.Label14.Name = "Label14"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        resources.ApplyResources(Me.TabControl1, "TabControl1")
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.Chk_IsTaxInclusive)
        Me.TabPage2.Controls.Add(Me.ND_Copy)
        Me.TabPage2.Controls.Add(Me.Label11)
        Me.TabPage2.Controls.Add(Me.CB_A4Invoice)
        Me.TabPage2.Controls.Add(Me.cmd_PrinterBarcodeName)
        Me.TabPage2.Controls.Add(Me.Label7)
        Me.TabPage2.Controls.Add(Me.cmd_PrinterCashName)
        Me.TabPage2.Controls.Add(Me.Cb_PrinterKitchen)
        Me.TabPage2.Controls.Add(Me.Btn_BackInv)
        Me.TabPage2.Controls.Add(Me.Btn_SaveInv)
        Me.TabPage2.Controls.Add(Me.CB_IsActive)
        Me.TabPage2.Controls.Add(Me.Label12)
        Me.TabPage2.Controls.Add(Me.Cmb_PrinterKitchen)
        Me.TabPage2.Controls.Add(Me.Label1)
        Me.TabPage2.Controls.Add(Me.Cb_PrinterInv)
        resources.ApplyResources(Me.TabPage2, "TabPage2")
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'Chk_IsTaxInclusive
        '
        resources.ApplyResources(Me.Chk_IsTaxInclusive, "Chk_IsTaxInclusive")
        Me.Chk_IsTaxInclusive.Name = "Chk_IsTaxInclusive"
        Me.Chk_IsTaxInclusive.UseVisualStyleBackColor = True
        '
        'ND_Copy
        '
        resources.ApplyResources(Me.ND_Copy, "ND_Copy")
        Me.ND_Copy.Name = "ND_Copy"
        Me.ND_Copy.Tag = ""
        Me.ND_Copy.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.Name = "Label11"
        '
        'CB_A4Invoice
        '
        resources.ApplyResources(Me.CB_A4Invoice, "CB_A4Invoice")
        Me.CB_A4Invoice.Name = "CB_A4Invoice"
        Me.CB_A4Invoice.UseVisualStyleBackColor = True
        '
        'cmd_PrinterBarcodeName
        '
        resources.ApplyResources(Me.cmd_PrinterBarcodeName, "cmd_PrinterBarcodeName")
        Me.cmd_PrinterBarcodeName.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cmd_PrinterBarcodeName.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cmd_PrinterBarcodeName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.cmd_PrinterBarcodeName.FormattingEnabled = True
        Me.cmd_PrinterBarcodeName.Name = "cmd_PrinterBarcodeName"
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label7.ForeColor = System.Drawing.Color.Navy
        Me.Label7.Name = "Label7"
        '
        'Cb_PrinterKitchen
        '
        resources.ApplyResources(Me.Cb_PrinterKitchen, "Cb_PrinterKitchen")
        Me.Cb_PrinterKitchen.Name = "Cb_PrinterKitchen"
        Me.Cb_PrinterKitchen.UseVisualStyleBackColor = True
        '
        'Btn_BackInv
        '
        resources.ApplyResources(Me.Btn_BackInv, "Btn_BackInv")
        Me.Btn_BackInv.BackColor = System.Drawing.Color.FromArgb(CType(CType(12, Byte), Integer), CType(CType(126, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.Btn_BackInv.ForeColor = System.Drawing.Color.White
        Me.Btn_BackInv.Image = My.Resources.Resources.backwardsave1
        Me.Btn_BackInv.Name = "Btn_BackInv"
        Me.Btn_BackInv.UseVisualStyleBackColor = False
        '
        'Btn_SaveInv
        '
        resources.ApplyResources(Me.Btn_SaveInv, "Btn_SaveInv")
        Me.Btn_SaveInv.BackColor = System.Drawing.Color.FromArgb(CType(CType(12, Byte), Integer), CType(CType(126, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.Btn_SaveInv.ForeColor = System.Drawing.Color.White
        Me.Btn_SaveInv.Image = My.Resources.Resources.savesales
        Me.Btn_SaveInv.Name = "Btn_SaveInv"
        Me.Btn_SaveInv.UseVisualStyleBackColor = False
        '
        'Cmb_PrinterKitchen
        '
        resources.ApplyResources(Me.Cmb_PrinterKitchen, "Cmb_PrinterKitchen")
        Me.Cmb_PrinterKitchen.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.Cmb_PrinterKitchen.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.Cmb_PrinterKitchen.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.Cmb_PrinterKitchen.FormattingEnabled = True
        Me.Cmb_PrinterKitchen.Name = "Cmb_PrinterKitchen"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label1.ForeColor = System.Drawing.Color.Navy
        Me.Label1.Name = "Label1"
        '
        'Cb_PrinterInv
        '
        resources.ApplyResources(Me.Cb_PrinterInv, "Cb_PrinterInv")
        Me.Cb_PrinterInv.Name = "Cb_PrinterInv"
        Me.Cb_PrinterInv.UseVisualStyleBackColor = True
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.CB_AutoHold)
        Me.TabPage1.Controls.Add(Me.Cb_SalesEnterActive)
        Me.TabPage1.Controls.Add(Me.Btn_Back)
        Me.TabPage1.Controls.Add(Me.Btn_Save)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.Txt_DisplayY)
        Me.TabPage1.Controls.Add(Me.Txt_DisplayX)
        Me.TabPage1.Controls.Add(Me.Cb_DisplayActive)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.ND_Qty)
        Me.TabPage1.Controls.Add(Me.Label9)
        resources.ApplyResources(Me.TabPage1, "TabPage1")
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'CB_AutoHold
        '
        resources.ApplyResources(Me.CB_AutoHold, "CB_AutoHold")
        Me.CB_AutoHold.Checked = True
        Me.CB_AutoHold.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CB_AutoHold.Name = "CB_AutoHold"
        Me.CB_AutoHold.UseVisualStyleBackColor = True
        '
        'Cb_SalesEnterActive
        '
        resources.ApplyResources(Me.Cb_SalesEnterActive, "Cb_SalesEnterActive")
        Me.Cb_SalesEnterActive.Checked = True
        Me.Cb_SalesEnterActive.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Cb_SalesEnterActive.Name = "Cb_SalesEnterActive"
        Me.Cb_SalesEnterActive.UseVisualStyleBackColor = True
        '
        'Btn_Back
        '
        resources.ApplyResources(Me.Btn_Back, "Btn_Back")
        Me.Btn_Back.BackColor = System.Drawing.Color.FromArgb(CType(CType(12, Byte), Integer), CType(CType(126, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.Btn_Back.ForeColor = System.Drawing.Color.White
        Me.Btn_Back.Image = My.Resources.Resources.backwardsave1
        Me.Btn_Back.Name = "Btn_Back"
        Me.Btn_Back.UseVisualStyleBackColor = False
        '
        'Btn_Save
        '
        resources.ApplyResources(Me.Btn_Save, "Btn_Save")
        Me.Btn_Save.BackColor = System.Drawing.Color.FromArgb(CType(CType(12, Byte), Integer), CType(CType(126, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.Btn_Save.ForeColor = System.Drawing.Color.White
        Me.Btn_Save.Image = My.Resources.Resources.savesales
        Me.Btn_Save.Name = "Btn_Save"
        Me.Btn_Save.UseVisualStyleBackColor = False
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label4.ForeColor = System.Drawing.Color.Navy
        Me.Label4.Name = "Label4"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label3.ForeColor = System.Drawing.Color.Navy
        Me.Label3.Name = "Label3"
        '
        'Txt_DisplayY
        '
        resources.ApplyResources(Me.Txt_DisplayY, "Txt_DisplayY")
        Me.Txt_DisplayY.Name = "Txt_DisplayY"
        '
        'Txt_DisplayX
        '
        resources.ApplyResources(Me.Txt_DisplayX, "Txt_DisplayX")
        Me.Txt_DisplayX.Name = "Txt_DisplayX"
        '
        'Cb_DisplayActive
        '
        resources.ApplyResources(Me.Cb_DisplayActive, "Cb_DisplayActive")
        Me.Cb_DisplayActive.Checked = True
        Me.Cb_DisplayActive.CheckState = System.Windows.Forms.CheckState.Checked
        Me.Cb_DisplayActive.Name = "Cb_DisplayActive"
        Me.Cb_DisplayActive.UseVisualStyleBackColor = True
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label2.ForeColor = System.Drawing.Color.Navy
        Me.Label2.Name = "Label2"
        '
        'ND_Qty
        '
        resources.ApplyResources(Me.ND_Qty, "ND_Qty")
        Me.ND_Qty.DecimalPlaces = 3
        Me.ND_Qty.Name = "ND_Qty"
        '
        'Label9
        '
        resources.ApplyResources(Me.Label9, "Label9")
        Me.Label9.Name = "Label9"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.Btn_BackRestu)
        Me.TabPage3.Controls.Add(Me.Btn_SaveRestu)
        Me.TabPage3.Controls.Add(Me.Txt_HoldName)
        Me.TabPage3.Controls.Add(Me.Label6)
        Me.TabPage3.Controls.Add(Me.Cb_RestaurantsActive)
        resources.ApplyResources(Me.TabPage3, "TabPage3")
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'Btn_BackRestu
        '
        resources.ApplyResources(Me.Btn_BackRestu, "Btn_BackRestu")
        Me.Btn_BackRestu.BackColor = System.Drawing.Color.FromArgb(CType(CType(12, Byte), Integer), CType(CType(126, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.Btn_BackRestu.ForeColor = System.Drawing.Color.White
        Me.Btn_BackRestu.Image = My.Resources.Resources.backwardsave1
        Me.Btn_BackRestu.Name = "Btn_BackRestu"
        Me.Btn_BackRestu.UseVisualStyleBackColor = False
        '
        'Btn_SaveRestu
        '
        resources.ApplyResources(Me.Btn_SaveRestu, "Btn_SaveRestu")
        Me.Btn_SaveRestu.BackColor = System.Drawing.Color.FromArgb(CType(CType(12, Byte), Integer), CType(CType(126, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.Btn_SaveRestu.ForeColor = System.Drawing.Color.White
        Me.Btn_SaveRestu.Image = My.Resources.Resources.savesales
        Me.Btn_SaveRestu.Name = "Btn_SaveRestu"
        Me.Btn_SaveRestu.UseVisualStyleBackColor = False
        '
        'Txt_HoldName
        '
        resources.ApplyResources(Me.Txt_HoldName, "Txt_HoldName")
        Me.Txt_HoldName.Name = "Txt_HoldName"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label6.ForeColor = System.Drawing.Color.Navy
        Me.Label6.Name = "Label6"
        '
        'Cb_RestaurantsActive
        '
        resources.ApplyResources(Me.Cb_RestaurantsActive, "Cb_RestaurantsActive")
        Me.Cb_RestaurantsActive.Name = "Cb_RestaurantsActive"
        Me.Cb_RestaurantsActive.UseVisualStyleBackColor = True
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.Btn_Acc)
        resources.ApplyResources(Me.TabPage4, "TabPage4")
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'Btn_Acc
        '
        resources.ApplyResources(Me.Btn_Acc, "Btn_Acc")
        Me.Btn_Acc.BackColor = System.Drawing.Color.FromArgb(CType(CType(12, Byte), Integer), CType(CType(126, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.Btn_Acc.ForeColor = System.Drawing.Color.White
        Me.Btn_Acc.Name = "Btn_Acc"
        Me.Btn_Acc.UseVisualStyleBackColor = False
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.Btn_VisaConn)
        Me.TabPage5.Controls.Add(Me.Button2)
        Me.TabPage5.Controls.Add(Me.Button3)
        resources.ApplyResources(Me.TabPage5, "TabPage5")
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'Btn_VisaConn
        '
        resources.ApplyResources(Me.Btn_VisaConn, "Btn_VisaConn")
        Me.Btn_VisaConn.BackColor = System.Drawing.Color.FromArgb(CType(CType(12, Byte), Integer), CType(CType(126, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.Btn_VisaConn.ForeColor = System.Drawing.Color.White
        Me.Btn_VisaConn.Name = "Btn_VisaConn"
        Me.Btn_VisaConn.UseVisualStyleBackColor = False
        '
        'Button2
        '
        resources.ApplyResources(Me.Button2, "Button2")
        Me.Button2.BackColor = System.Drawing.Color.FromArgb(CType(CType(12, Byte), Integer), CType(CType(126, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.Button2.ForeColor = System.Drawing.Color.White
        Me.Button2.Image = My.Resources.Resources.backwardsave1
        Me.Button2.Name = "Button2"
        Me.Button2.UseVisualStyleBackColor = False
        '
        'Button3
        '
        resources.ApplyResources(Me.Button3, "Button3")
        Me.Button3.BackColor = System.Drawing.Color.FromArgb(CType(CType(12, Byte), Integer), CType(CType(126, Byte), Integer), CType(CType(175, Byte), Integer))
        Me.Button3.ForeColor = System.Drawing.Color.White
        Me.Button3.Image = My.Resources.Resources.savesales
        Me.Button3.Name = "Button3"
        Me.Button3.UseVisualStyleBackColor = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Cmb_PointNo)
        Me.GroupBox1.Controls.Add(Me.Label14)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Indigo
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.ForeColor = System.Drawing.SystemColors.Window
        Me.Label5.Name = "Label5"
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
        'Frm_SystemSettings
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Btn_CloseSol)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label5)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "Frm_SystemSettings"
        Me.Controls.SetChildIndex(Me.Label5, 0)
        Me.Controls.SetChildIndex(Me.GroupBox1, 0)
        Me.Controls.SetChildIndex(Me.TabControl1, 0)
        Me.Controls.SetChildIndex(Me.lbl_Error, 0)
        Me.Controls.SetChildIndex(Me.Btn_CloseSol, 0)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        CType(Me.ND_Copy, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        CType(Me.ND_Qty, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage5.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CB_IsActive As System.Windows.Forms.CheckBox
    Friend WithEvents cmd_PrinterCashName As System.Windows.Forms.ComboBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Cmb_PointNo As System.Windows.Forms.ComboBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents Cb_PrinterInv As System.Windows.Forms.CheckBox
    Friend WithEvents Cb_PrinterKitchen As System.Windows.Forms.CheckBox
    Friend WithEvents Cmb_PrinterKitchen As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Btn_BackInv As System.Windows.Forms.Button
    Friend WithEvents Btn_SaveInv As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents ND_Qty As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Cb_DisplayActive As System.Windows.Forms.CheckBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Btn_Back As System.Windows.Forms.Button
    Friend WithEvents Btn_Save As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Txt_DisplayY As System.Windows.Forms.TextBox
    Friend WithEvents Txt_DisplayX As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents Txt_HoldName As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Cb_RestaurantsActive As System.Windows.Forms.CheckBox
    Friend WithEvents Btn_BackRestu As System.Windows.Forms.Button
    Friend WithEvents Btn_SaveRestu As System.Windows.Forms.Button
    Friend WithEvents cmd_PrinterBarcodeName As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Cb_SalesEnterActive As System.Windows.Forms.CheckBox
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents Btn_Acc As System.Windows.Forms.Button
    Friend WithEvents CB_AutoHold As System.Windows.Forms.CheckBox
    Friend WithEvents CB_A4Invoice As System.Windows.Forms.CheckBox
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents ND_Copy As System.Windows.Forms.NumericUpDown
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Btn_VisaConn As System.Windows.Forms.Button
    Friend WithEvents Chk_IsTaxInclusive As System.Windows.Forms.CheckBox
    Friend WithEvents Btn_CloseSol As System.Windows.Forms.Button
End Class
