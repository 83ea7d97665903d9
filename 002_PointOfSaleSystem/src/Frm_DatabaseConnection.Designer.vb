<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_DatabaseConnection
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_DatabaseConnection))
        Me.Btn_GetServer = New System.Windows.Forms.Button()
        Me.Btn_Save = New System.Windows.Forms.Button()
        Me.Btn_UseSubscription = New System.Windows.Forms.Button()
        Me.Cmb_Login = New System.Windows.Forms.ComboBox()
        Me.lbl_Login = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.rdoWA = New System.Windows.Forms.RadioButton()
        Me.rdoSSA = New System.Windows.Forms.RadioButton()
        Me.lblLoginPassword = New System.Windows.Forms.Label()
        Me.txtLoginPassword = New System.Windows.Forms.TextBox()
        Me.CmbDatabaes = New System.Windows.Forms.ComboBox()
        Me.Cmb_GetServer = New System.Windows.Forms.ComboBox()
        Me.lbl_DatabaseName = New System.Windows.Forms.Label()
        Me.txt_connectionstring = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'lbl_Error
        '
        Me.lbl_Error.Location = New System.Drawing.Point(0, 249)
        Me.lbl_Error.Margin = New System.Windows.Forms.Padding(5, 0, 5, 0)
        Me.lbl_Error.Size = New System.Drawing.Size(536, 41)
        '
        'Btn_GetServer
        '
        Me.Btn_GetServer.BackColor = System.Drawing.SystemColors.Window
        Me.Btn_GetServer.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Btn_GetServer.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Btn_GetServer.Location = New System.Drawing.Point(2, 15)
        Me.Btn_GetServer.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Btn_GetServer.Name = "Btn_GetServer"
        Me.Btn_GetServer.Size = New System.Drawing.Size(90, 42)
        Me.Btn_GetServer.TabIndex = 85
        Me.Btn_GetServer.Text = "Get Server"
        Me.Btn_GetServer.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Btn_GetServer.UseVisualStyleBackColor = False
        '
        'Btn_Save
        '
        Me.Btn_Save.BackColor = System.Drawing.SystemColors.Window
        Me.Btn_Save.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Btn_Save.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Btn_Save.Location = New System.Drawing.Point(187, 185)
        Me.Btn_Save.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Btn_Save.Name = "Btn_Save"
        Me.Btn_Save.Size = New System.Drawing.Size(210, 55)
        Me.Btn_Save.TabIndex = 80
        Me.Btn_Save.Text = "Save"
        Me.Btn_Save.UseVisualStyleBackColor = False
        '
        'Btn_UseSubscription
        '
        Me.Btn_UseSubscription.BackColor = System.Drawing.SystemColors.Window
        Me.Btn_UseSubscription.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Btn_UseSubscription.Location = New System.Drawing.Point(2, 192)
        Me.Btn_UseSubscription.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Btn_UseSubscription.Name = "Btn_UseSubscription"
        Me.Btn_UseSubscription.Size = New System.Drawing.Size(170, 48)
        Me.Btn_UseSubscription.TabIndex = 87
        Me.Btn_UseSubscription.Text = "العودة لخادم الاشتراك"
        Me.Btn_UseSubscription.UseVisualStyleBackColor = False
        '
        'Cmb_Login
        '
        Me.Cmb_Login.FormattingEnabled = True
        Me.Cmb_Login.Location = New System.Drawing.Point(187, 119)
        Me.Cmb_Login.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Cmb_Login.Name = "Cmb_Login"
        Me.Cmb_Login.Size = New System.Drawing.Size(209, 24)
        Me.Cmb_Login.TabIndex = 78
        Me.Cmb_Login.Text = "sa"
        Me.Cmb_Login.Visible = False
        '
        'lbl_Login
        '
        Me.lbl_Login.AutoSize = True
        Me.lbl_Login.Location = New System.Drawing.Point(142, 123)
        Me.lbl_Login.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_Login.Name = "lbl_Login"
        Me.lbl_Login.Size = New System.Drawing.Size(41, 17)
        Me.lbl_Login.TabIndex = 84
        Me.lbl_Login.Text = "Login"
        Me.lbl_Login.Visible = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(99, 28)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(87, 17)
        Me.Label4.TabIndex = 83
        Me.Label4.Text = "Server Name"
        '
        'rdoWA
        '
        Me.rdoWA.AutoSize = True
        Me.rdoWA.Location = New System.Drawing.Point(366, 62)
        Me.rdoWA.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.rdoWA.Name = "rdoWA"
        Me.rdoWA.Size = New System.Drawing.Size(181, 21)
        Me.rdoWA.TabIndex = 76
        Me.rdoWA.Text = "Windows Authentication "
        Me.rdoWA.UseVisualStyleBackColor = True
        '
        'rdoSSA
        '
        Me.rdoSSA.AutoSize = True
        Me.rdoSSA.Checked = True
        Me.rdoSSA.Location = New System.Drawing.Point(187, 62)
        Me.rdoSSA.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.rdoSSA.Name = "rdoSSA"
        Me.rdoSSA.Size = New System.Drawing.Size(183, 21)
        Me.rdoSSA.TabIndex = 75
        Me.rdoSSA.TabStop = True
        Me.rdoSSA.Text = "Sql Server Authentication"
        Me.rdoSSA.UseVisualStyleBackColor = True
        '
        'lblLoginPassword
        '
        Me.lblLoginPassword.AutoSize = True
        Me.lblLoginPassword.Location = New System.Drawing.Point(118, 156)
        Me.lblLoginPassword.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblLoginPassword.Name = "lblLoginPassword"
        Me.lblLoginPassword.Size = New System.Drawing.Size(66, 17)
        Me.lblLoginPassword.TabIndex = 82
        Me.lblLoginPassword.Text = "Password"
        '
        'txtLoginPassword
        '
        Me.txtLoginPassword.Location = New System.Drawing.Point(187, 153)
        Me.txtLoginPassword.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txtLoginPassword.MaxLength = 20
        Me.txtLoginPassword.Name = "txtLoginPassword"
        Me.txtLoginPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtLoginPassword.Size = New System.Drawing.Size(209, 24)
        Me.txtLoginPassword.TabIndex = 79
        '
        'CmbDatabaes
        '
        Me.CmbDatabaes.FormattingEnabled = True
        Me.CmbDatabaes.Location = New System.Drawing.Point(187, 90)
        Me.CmbDatabaes.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.CmbDatabaes.Name = "CmbDatabaes"
        Me.CmbDatabaes.Size = New System.Drawing.Size(209, 24)
        Me.CmbDatabaes.TabIndex = 77
        '
        'Cmb_GetServer
        '
        Me.Cmb_GetServer.FormattingEnabled = True
        Me.Cmb_GetServer.Location = New System.Drawing.Point(187, 25)
        Me.Cmb_GetServer.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Cmb_GetServer.Name = "Cmb_GetServer"
        Me.Cmb_GetServer.Size = New System.Drawing.Size(209, 24)
        Me.Cmb_GetServer.TabIndex = 74
        '
        'lbl_DatabaseName
        '
        Me.lbl_DatabaseName.AutoSize = True
        Me.lbl_DatabaseName.Location = New System.Drawing.Point(83, 94)
        Me.lbl_DatabaseName.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lbl_DatabaseName.Name = "lbl_DatabaseName"
        Me.lbl_DatabaseName.Size = New System.Drawing.Size(104, 17)
        Me.lbl_DatabaseName.TabIndex = 81
        Me.lbl_DatabaseName.Text = "Databaes Name"
        '
        'txt_connectionstring
        '
        Me.txt_connectionstring.Location = New System.Drawing.Point(5, 201)
        Me.txt_connectionstring.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.txt_connectionstring.MaxLength = 32767
        Me.txt_connectionstring.Name = "txt_connectionstring"
        Me.txt_connectionstring.Size = New System.Drawing.Size(110, 24)
        Me.txt_connectionstring.TabIndex = 86
        Me.txt_connectionstring.Visible = False
        '
        'Frm_DatabaseConnection
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(536, 290)
        Me.Controls.Add(Me.txt_connectionstring)
        Me.Controls.Add(Me.Btn_UseSubscription)
        Me.Controls.Add(Me.Btn_GetServer)
        Me.Controls.Add(Me.Btn_Save)
        Me.Controls.Add(Me.Cmb_Login)
        Me.Controls.Add(Me.lbl_Login)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.rdoWA)
        Me.Controls.Add(Me.rdoSSA)
        Me.Controls.Add(Me.lblLoginPassword)
        Me.Controls.Add(Me.txtLoginPassword)
        Me.Controls.Add(Me.CmbDatabaes)
        Me.Controls.Add(Me.Cmb_GetServer)
        Me.Controls.Add(Me.lbl_DatabaseName)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(5, 5, 5, 5)
        Me.Name = "Frm_DatabaseConnection"
        Me.Text = "Database Connection"
        Me.Controls.SetChildIndex(Me.lbl_Error, 0)
        Me.Controls.SetChildIndex(Me.lbl_DatabaseName, 0)
        Me.Controls.SetChildIndex(Me.Cmb_GetServer, 0)
        Me.Controls.SetChildIndex(Me.CmbDatabaes, 0)
        Me.Controls.SetChildIndex(Me.txtLoginPassword, 0)
        Me.Controls.SetChildIndex(Me.lblLoginPassword, 0)
        Me.Controls.SetChildIndex(Me.rdoSSA, 0)
        Me.Controls.SetChildIndex(Me.rdoWA, 0)
        Me.Controls.SetChildIndex(Me.Label4, 0)
        Me.Controls.SetChildIndex(Me.lbl_Login, 0)
        Me.Controls.SetChildIndex(Me.Cmb_Login, 0)
        Me.Controls.SetChildIndex(Me.Btn_Save, 0)
        Me.Controls.SetChildIndex(Me.Btn_GetServer, 0)
        Me.Controls.SetChildIndex(Me.txt_connectionstring, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Btn_GetServer As Button
    Friend WithEvents Btn_Save As Button
    Friend WithEvents Btn_UseSubscription As Button
    Friend WithEvents Cmb_Login As ComboBox
    Friend WithEvents lbl_Login As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents rdoWA As RadioButton
    Friend WithEvents rdoSSA As RadioButton
    Friend WithEvents lblLoginPassword As Label
    Friend WithEvents txtLoginPassword As TextBox
    Friend WithEvents CmbDatabaes As ComboBox
    Friend WithEvents Cmb_GetServer As ComboBox
    Friend WithEvents lbl_DatabaseName As Label
    Friend WithEvents txt_connectionstring As TextBox
End Class
