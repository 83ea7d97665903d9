<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_Login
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_Login))
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.lblRemainderDay = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Btn_CloseSol = New System.Windows.Forms.Button()
        Me.btn_Keyboard = New System.Windows.Forms.Button()
        Me.Btn_Login = New System.Windows.Forms.Button()
        Me.PictureBox5 = New System.Windows.Forms.PictureBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.PictureBox6 = New System.Windows.Forms.PictureBox()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.btn_Upgrade = New System.Windows.Forms.Button()
        Me.CB_Rememberme = New System.Windows.Forms.CheckBox()
        Me.PictureBox4 = New System.Windows.Forms.PictureBox()
        Me.PictureBox3 = New System.Windows.Forms.PictureBox()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Btn_ShowHidePass = New System.Windows.Forms.Button()
        Me.Cmd_Language = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Cmd_UserName = New System.Windows.Forms.ComboBox()
        Me.Txt_Password = New System.Windows.Forms.TextBox()
        Me.Pic_Login = New PointOfSale_System.RoundPic()
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.Panel1.SuspendLayout()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.Pic_Login, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lbl_Error
        '
        resources.ApplyResources(Me.lbl_Error, "lbl_Error")
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Name = "Panel2"
        '
        'lblRemainderDay
        '
        resources.ApplyResources(Me.lblRemainderDay, "lblRemainderDay")
        Me.lblRemainderDay.BackColor = System.Drawing.Color.White
        Me.lblRemainderDay.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblRemainderDay.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.lblRemainderDay.Name = "lblRemainderDay"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.Btn_CloseSol)
        Me.Panel1.Controls.Add(Me.btn_Keyboard)
        Me.Panel1.Controls.Add(Me.lblRemainderDay)
        Me.Panel1.Controls.Add(Me.Btn_Login)
        Me.Panel1.Controls.Add(Me.PictureBox5)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.PictureBox6)
        Me.Panel1.Controls.Add(Me.lblStatus)
        Me.Panel1.Controls.Add(Me.ProgressBar1)
        Me.Panel1.Controls.Add(Me.btn_Upgrade)
        Me.Panel1.Controls.Add(Me.CB_Rememberme)
        Me.Panel1.Controls.Add(Me.PictureBox4)
        Me.Panel1.Controls.Add(Me.PictureBox3)
        Me.Panel1.Controls.Add(Me.PictureBox2)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.Btn_ShowHidePass)
        Me.Panel1.Controls.Add(Me.Cmd_Language)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.Cmd_UserName)
        Me.Panel1.Controls.Add(Me.Txt_Password)
        Me.Panel1.Name = "Panel1"
        '
        'Label5
        '
        resources.ApplyResources(Me.Label5, "Label5")
        Me.Label5.BackColor = System.Drawing.Color.White
        Me.Label5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label5.ForeColor = System.Drawing.Color.Brown
        Me.Label5.Name = "Label5"
        '
        'Btn_CloseSol
        '
        resources.ApplyResources(Me.Btn_CloseSol, "Btn_CloseSol")
        Me.Btn_CloseSol.AutoEllipsis = True
        Me.Btn_CloseSol.BackColor = System.Drawing.Color.Transparent
        Me.Btn_CloseSol.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.Btn_CloseSol.FlatAppearance.BorderSize = 0
        Me.Btn_CloseSol.ForeColor = System.Drawing.Color.White
        Me.Btn_CloseSol.Name = "Btn_CloseSol"
        Me.Btn_CloseSol.UseVisualStyleBackColor = False
        '
        'btn_Keyboard
        '
        Me.btn_Keyboard.AutoEllipsis = True
        Me.btn_Keyboard.BackColor = System.Drawing.Color.White
        resources.ApplyResources(Me.btn_Keyboard, "btn_Keyboard")
        Me.btn_Keyboard.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.btn_Keyboard.FlatAppearance.BorderSize = 0
        Me.btn_Keyboard.ForeColor = System.Drawing.Color.White
        Me.btn_Keyboard.Name = "btn_Keyboard"
        Me.btn_Keyboard.UseVisualStyleBackColor = False
        '
        'Btn_Login
        '
        Me.Btn_Login.AutoEllipsis = True
        Me.Btn_Login.BackColor = System.Drawing.Color.Maroon
        resources.ApplyResources(Me.Btn_Login, "Btn_Login")
        Me.Btn_Login.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.Btn_Login.FlatAppearance.BorderSize = 0
        Me.Btn_Login.ForeColor = System.Drawing.SystemColors.InactiveBorder
        Me.Btn_Login.Name = "Btn_Login"
        Me.Btn_Login.UseVisualStyleBackColor = False
        '
        'PictureBox5
        '
        Me.PictureBox5.Image = Global.PointOfSale_System.My.Resources.Resources.لقطة_الشاشة_2026_06_05_030001
        resources.ApplyResources(Me.PictureBox5, "PictureBox5")
        Me.PictureBox5.Name = "PictureBox5"
        Me.PictureBox5.TabStop = False
        '
        'Label7
        '
        resources.ApplyResources(Me.Label7, "Label7")
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label7.Name = "Label7"
        '
        'Label6
        '
        resources.ApplyResources(Me.Label6, "Label6")
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlDarkDark
        Me.Label6.Name = "Label6"
        '
        'PictureBox6
        '
        resources.ApplyResources(Me.PictureBox6, "PictureBox6")
        Me.PictureBox6.BackColor = System.Drawing.Color.Transparent
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.TabStop = False
        '
        'lblStatus
        '
        resources.ApplyResources(Me.lblStatus, "lblStatus")
        Me.lblStatus.BackColor = System.Drawing.Color.Transparent
        Me.lblStatus.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblStatus.Name = "lblStatus"
        '
        'ProgressBar1
        '
        resources.ApplyResources(Me.ProgressBar1, "ProgressBar1")
        Me.ProgressBar1.Name = "ProgressBar1"
        '
        'btn_Upgrade
        '
        Me.btn_Upgrade.AutoEllipsis = True
        Me.btn_Upgrade.BackColor = System.Drawing.Color.Maroon
        Me.btn_Upgrade.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.btn_Upgrade.FlatAppearance.BorderSize = 0
        resources.ApplyResources(Me.btn_Upgrade, "btn_Upgrade")
        Me.btn_Upgrade.ForeColor = System.Drawing.SystemColors.Window
        Me.btn_Upgrade.Name = "btn_Upgrade"
        Me.btn_Upgrade.UseVisualStyleBackColor = False
        '
        'CB_Rememberme
        '
        resources.ApplyResources(Me.CB_Rememberme, "CB_Rememberme")
        Me.CB_Rememberme.BackColor = System.Drawing.Color.Transparent
        Me.CB_Rememberme.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.CB_Rememberme.Name = "CB_Rememberme"
        Me.CB_Rememberme.UseVisualStyleBackColor = False
        '
        'PictureBox4
        '
        resources.ApplyResources(Me.PictureBox4, "PictureBox4")
        Me.PictureBox4.BackColor = System.Drawing.Color.White
        Me.PictureBox4.BackgroundImage = Global.PointOfSale_System.My.Resources.Resources.languageicon
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.TabStop = False
        '
        'PictureBox3
        '
        resources.ApplyResources(Me.PictureBox3, "PictureBox3")
        Me.PictureBox3.BackColor = System.Drawing.Color.White
        Me.PictureBox3.BackgroundImage = Global.PointOfSale_System.My.Resources.Resources.passicon
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.TabStop = False
        '
        'PictureBox2
        '
        resources.ApplyResources(Me.PictureBox2, "PictureBox2")
        Me.PictureBox2.BackgroundImage = Global.PointOfSale_System.My.Resources.Resources.usericon
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.TabStop = False
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label2.Name = "Label2"
        '
        'Label4
        '
        resources.ApplyResources(Me.Label4, "Label4")
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label4.Name = "Label4"
        '
        'Label3
        '
        resources.ApplyResources(Me.Label3, "Label3")
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label3.Name = "Label3"
        '
        'Btn_ShowHidePass
        '
        resources.ApplyResources(Me.Btn_ShowHidePass, "Btn_ShowHidePass")
        Me.Btn_ShowHidePass.BackColor = System.Drawing.Color.White
        Me.Btn_ShowHidePass.FlatAppearance.BorderColor = System.Drawing.Color.White
        Me.Btn_ShowHidePass.FlatAppearance.BorderSize = 0
        Me.Btn_ShowHidePass.FlatAppearance.MouseDownBackColor = System.Drawing.Color.White
        Me.Btn_ShowHidePass.FlatAppearance.MouseOverBackColor = System.Drawing.Color.White
        Me.Btn_ShowHidePass.Image = Global.PointOfSale_System.My.Resources.Resources.showpass
        Me.Btn_ShowHidePass.Name = "Btn_ShowHidePass"
        Me.Btn_ShowHidePass.UseVisualStyleBackColor = False
        '
        'Cmd_Language
        '
        resources.ApplyResources(Me.Cmd_Language, "Cmd_Language")
        Me.Cmd_Language.BackColor = System.Drawing.SystemColors.Window
        Me.Cmd_Language.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Cmd_Language.FormattingEnabled = True
        Me.Cmd_Language.Name = "Cmd_Language"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Label1.Name = "Label1"
        '
        'Cmd_UserName
        '
        resources.ApplyResources(Me.Cmd_UserName, "Cmd_UserName")
        Me.Cmd_UserName.BackColor = System.Drawing.SystemColors.Window
        Me.Cmd_UserName.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Cmd_UserName.FormattingEnabled = True
        Me.Cmd_UserName.Name = "Cmd_UserName"
        '
        'Txt_Password
        '
        resources.ApplyResources(Me.Txt_Password, "Txt_Password")
        Me.Txt_Password.BackColor = System.Drawing.Color.White
        Me.Txt_Password.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Txt_Password.ForeColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.Txt_Password.Name = "Txt_Password"
        Me.Txt_Password.UseSystemPasswordChar = True
        '
        'Pic_Login
        '
        resources.ApplyResources(Me.Pic_Login, "Pic_Login")
        Me.Pic_Login.BackColor = System.Drawing.SystemColors.Window
        Me.Pic_Login.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Pic_Login.Name = "Pic_Login"
        Me.Pic_Login.TabStop = False
        '
        'Timer2
        '
        Me.Timer2.Interval = 20
        '
        'Frm_Login
        '
        Me.AcceptButton = Me.Btn_Login
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ControlText
        Me.ControlBox = False
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Pic_Login)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm_Login"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.TransparencyKey = System.Drawing.Color.Silver
        Me.Controls.SetChildIndex(Me.Pic_Login, 0)
        Me.Controls.SetChildIndex(Me.Panel1, 0)
        Me.Controls.SetChildIndex(Me.Panel2, 0)
        Me.Controls.SetChildIndex(Me.lbl_Error, 0)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.PictureBox5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.Pic_Login, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Btn_Login As System.Windows.Forms.Button
    Friend WithEvents Txt_Password As System.Windows.Forms.TextBox
    Friend WithEvents CB_Rememberme As System.Windows.Forms.CheckBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Pic_Login As RoundPic
    Friend WithEvents Btn_ShowHidePass As System.Windows.Forms.Button
    Friend WithEvents lblRemainderDay As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Cmd_Language As System.Windows.Forms.ComboBox
    Friend WithEvents Cmd_UserName As System.Windows.Forms.ComboBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents PictureBox5 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox6 As System.Windows.Forms.PictureBox
    Friend WithEvents btn_Upgrade As System.Windows.Forms.Button
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents btn_Keyboard As System.Windows.Forms.Button
    Friend WithEvents Btn_CloseSol As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Timer2 As System.Windows.Forms.Timer

End Class
