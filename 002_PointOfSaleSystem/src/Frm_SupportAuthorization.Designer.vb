<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Frm_SupportAuthorization
    Inherits PointOfSale_System.Frm_Design

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Btn_Login = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Txt_Code = New System.Windows.Forms.TextBox()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.lbl_MantananceDate = New System.Windows.Forms.Label()
        Me.txtRemittanceCode = New System.Windows.Forms.TextBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Btn_Whatsup = New System.Windows.Forms.Button()
        Me.lblWhatsup = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lbl_Error
        '
        Me.lbl_Error.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lbl_Error.Location = New System.Drawing.Point(0, 298)
        Me.lbl_Error.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.lbl_Error.Size = New System.Drawing.Size(559, 10)
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label3.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Label3.ForeColor = System.Drawing.Color.Red
        Me.Label3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label3.Location = New System.Drawing.Point(0, 4)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(555, 58)
        Me.Label3.TabIndex = 50
        Me.Label3.Text = "الرجاء التأكد من الاتصال بقاعدة البيانات للمساعدة الرجاء التواصل بقسم الدعم الفني" &
    " فورا "
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Btn_Login
        '
        Me.Btn_Login.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Btn_Login.AutoEllipsis = True
        Me.Btn_Login.BackColor = System.Drawing.Color.SteelBlue
        Me.Btn_Login.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.Btn_Login.FlatAppearance.BorderSize = 0
        Me.Btn_Login.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_Login.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Btn_Login.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Btn_Login.Location = New System.Drawing.Point(285, 190)
        Me.Btn_Login.Margin = New System.Windows.Forms.Padding(4)
        Me.Btn_Login.Name = "Btn_Login"
        Me.Btn_Login.Size = New System.Drawing.Size(119, 55)
        Me.Btn_Login.TabIndex = 51
        Me.Btn_Login.Text = "&موافق"
        Me.Btn_Login.UseVisualStyleBackColor = False
        '
        'Button1
        '
        Me.Button1.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Button1.AutoEllipsis = True
        Me.Button1.BackColor = System.Drawing.Color.SteelBlue
        Me.Button1.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.Button1.FlatAppearance.BorderSize = 0
        Me.Button1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button1.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Button1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Button1.Location = New System.Drawing.Point(159, 190)
        Me.Button1.Margin = New System.Windows.Forms.Padding(4)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(119, 55)
        Me.Button1.TabIndex = 51
        Me.Button1.Text = "اغلاق"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'Txt_Code
        '
        Me.Txt_Code.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Txt_Code.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.Txt_Code.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Txt_Code.Location = New System.Drawing.Point(178, 256)
        Me.Txt_Code.Margin = New System.Windows.Forms.Padding(4)
        Me.Txt_Code.Name = "Txt_Code"
        Me.Txt_Code.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Txt_Code.Size = New System.Drawing.Size(202, 23)
        Me.Txt_Code.TabIndex = 53
        Me.Txt_Code.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.Txt_Code.UseSystemPasswordChar = True
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.SystemColors.ActiveCaption
        Me.Panel4.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Panel4.Location = New System.Drawing.Point(180, 283)
        Me.Panel4.Margin = New System.Windows.Forms.Padding(4)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(200, 1)
        Me.Panel4.TabIndex = 82
        '
        'lbl_MantananceDate
        '
        Me.lbl_MantananceDate.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl_MantananceDate.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lbl_MantananceDate.ForeColor = System.Drawing.Color.Red
        Me.lbl_MantananceDate.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lbl_MantananceDate.Location = New System.Drawing.Point(8, 118)
        Me.lbl_MantananceDate.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_MantananceDate.Name = "lbl_MantananceDate"
        Me.lbl_MantananceDate.Size = New System.Drawing.Size(551, 20)
        Me.lbl_MantananceDate.TabIndex = 52
        Me.lbl_MantananceDate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtRemittanceCode
        '
        Me.txtRemittanceCode.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.txtRemittanceCode.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtRemittanceCode.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Bold)
        Me.txtRemittanceCode.Location = New System.Drawing.Point(8, 149)
        Me.txtRemittanceCode.Margin = New System.Windows.Forms.Padding(4)
        Me.txtRemittanceCode.Multiline = True
        Me.txtRemittanceCode.Name = "txtRemittanceCode"
        Me.txtRemittanceCode.ReadOnly = True
        Me.txtRemittanceCode.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.txtRemittanceCode.Size = New System.Drawing.Size(545, 30)
        Me.txtRemittanceCode.TabIndex = 83
        Me.txtRemittanceCode.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.txtRemittanceCode.UseSystemPasswordChar = True
        '
        'Button3
        '
        Me.Button3.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Button3.AutoEllipsis = True
        Me.Button3.BackColor = System.Drawing.Color.Transparent
        Me.Button3.BackgroundImage = My.Resources.Resources.icons8_call_48
        Me.Button3.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Button3.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.Button3.FlatAppearance.BorderSize = 0
        Me.Button3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Button3.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Button3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Button3.Location = New System.Drawing.Point(262, 74)
        Me.Button3.Margin = New System.Windows.Forms.Padding(4)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(37, 35)
        Me.Button3.TabIndex = 84
        Me.Button3.UseVisualStyleBackColor = False
        '
        'Btn_Whatsup
        '
        Me.Btn_Whatsup.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Btn_Whatsup.AutoEllipsis = True
        Me.Btn_Whatsup.BackColor = System.Drawing.Color.SteelBlue
        Me.Btn_Whatsup.BackgroundImage = My.Resources.Resources.icons8_whatsapp_logo
        Me.Btn_Whatsup.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.Btn_Whatsup.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.Btn_Whatsup.FlatAppearance.BorderSize = 0
        Me.Btn_Whatsup.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Btn_Whatsup.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Btn_Whatsup.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Btn_Whatsup.Location = New System.Drawing.Point(13, 74)
        Me.Btn_Whatsup.Margin = New System.Windows.Forms.Padding(4)
        Me.Btn_Whatsup.Name = "Btn_Whatsup"
        Me.Btn_Whatsup.Size = New System.Drawing.Size(37, 35)
        Me.Btn_Whatsup.TabIndex = 84
        Me.Btn_Whatsup.UseVisualStyleBackColor = False
        '
        'lblWhatsup
        '
        Me.lblWhatsup.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblWhatsup.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.lblWhatsup.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Bold)
        Me.lblWhatsup.ForeColor = System.Drawing.Color.SeaGreen
        Me.lblWhatsup.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblWhatsup.Location = New System.Drawing.Point(58, 76)
        Me.lblWhatsup.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblWhatsup.Name = "lblWhatsup"
        Me.lblWhatsup.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblWhatsup.Size = New System.Drawing.Size(177, 31)
        Me.lblWhatsup.TabIndex = 50
        Me.lblWhatsup.Text = "+962 70 000 0001"
        Me.lblWhatsup.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label2.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.Label2.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Bold)
        Me.Label2.ForeColor = System.Drawing.Color.SeaGreen
        Me.Label2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Label2.Location = New System.Drawing.Point(307, 76)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(177, 31)
        Me.Label2.TabIndex = 50
        Me.Label2.Text = "+962 70 000 0002"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Frm_SupportAuthorization
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(559, 308)
        Me.ControlBox = False
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Btn_Whatsup)
        Me.Controls.Add(Me.txtRemittanceCode)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.Txt_Code)
        Me.Controls.Add(Me.lbl_MantananceDate)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Btn_Login)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblWhatsup)
        Me.Controls.Add(Me.Label3)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Margin = New System.Windows.Forms.Padding(5)
        Me.Name = "Frm_SupportAuthorization"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.Controls.SetChildIndex(Me.Label3, 0)
        Me.Controls.SetChildIndex(Me.lblWhatsup, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.Btn_Login, 0)
        Me.Controls.SetChildIndex(Me.Button1, 0)
        Me.Controls.SetChildIndex(Me.lbl_MantananceDate, 0)
        Me.Controls.SetChildIndex(Me.Txt_Code, 0)
        Me.Controls.SetChildIndex(Me.Panel4, 0)
        Me.Controls.SetChildIndex(Me.lbl_Error, 0)
        Me.Controls.SetChildIndex(Me.txtRemittanceCode, 0)
        Me.Controls.SetChildIndex(Me.Btn_Whatsup, 0)
        Me.Controls.SetChildIndex(Me.Button3, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label3 As Label
    Friend WithEvents Btn_Login As Button
    Friend WithEvents Button1 As Button
    Friend WithEvents Txt_Code As TextBox
    Friend WithEvents Panel4 As Panel
    Friend WithEvents lbl_MantananceDate As Label
    Friend WithEvents txtRemittanceCode As TextBox
    Friend WithEvents Btn_Whatsup As Button
    Friend WithEvents Button3 As Button
    Friend WithEvents lblWhatsup As Label
    Friend WithEvents Label2 As Label
End Class
