Namespace Licensing.UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Frm_Welcome
    Inherits System.Windows.Forms.Form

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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.pnlHeader = New System.Windows.Forms.Panel()
        Me.lblSubTitle = New System.Windows.Forms.Label()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.lblCompany = New System.Windows.Forms.Label()
        Me.txtCompany = New System.Windows.Forms.TextBox()
        Me.lblPhone = New System.Windows.Forms.Label()
        Me.txtPhone = New System.Windows.Forms.TextBox()
        Me.lblEmail = New System.Windows.Forms.Label()
        Me.txtEmail = New System.Windows.Forms.TextBox()
        Me.btnStart = New System.Windows.Forms.Button()
        Me.lnkActivate = New System.Windows.Forms.LinkLabel()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.lblNote = New System.Windows.Forms.Label()
        Me.btnExit = New System.Windows.Forms.Button()
        Me.pnlHeader.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlHeader
        '
        Me.pnlHeader.BackColor = System.Drawing.Color.FromArgb(28, 40, 64)
        Me.pnlHeader.Controls.Add(Me.lblSubTitle)
        Me.pnlHeader.Controls.Add(Me.lblTitle)
        Me.pnlHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHeader.Location = New System.Drawing.Point(0, 0)
        Me.pnlHeader.Name = "pnlHeader"
        Me.pnlHeader.Size = New System.Drawing.Size(620, 96)
        Me.pnlHeader.TabIndex = 0
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.Font = New System.Drawing.Font("Segoe UI", 17.0!, System.Drawing.FontStyle.Bold)
        Me.lblTitle.ForeColor = System.Drawing.Color.White
        Me.lblTitle.Location = New System.Drawing.Point(28, 18)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(240, 31)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "مرحباً بك في Deep POS"
        '
        'lblSubTitle
        '
        Me.lblSubTitle.AutoSize = True
        Me.lblSubTitle.Font = New System.Drawing.Font("Segoe UI", 10.5!)
        Me.lblSubTitle.ForeColor = System.Drawing.Color.FromArgb(170, 190, 220)
        Me.lblSubTitle.Location = New System.Drawing.Point(30, 56)
        Me.lblSubTitle.Name = "lblSubTitle"
        Me.lblSubTitle.Size = New System.Drawing.Size(300, 19)
        Me.lblSubTitle.TabIndex = 1
        Me.lblSubTitle.Text = "جرّب البرنامج كاملاً مجاناً — بلا أي قيود وبلا بطاقة دفع"
        '
        'lblCompany
        '
        Me.lblCompany.AutoSize = True
        Me.lblCompany.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.lblCompany.Location = New System.Drawing.Point(40, 126)
        Me.lblCompany.Name = "lblCompany"
        Me.lblCompany.Size = New System.Drawing.Size(90, 19)
        Me.lblCompany.TabIndex = 1
        Me.lblCompany.Text = "اسم المنشأة *"
        '
        'txtCompany
        '
        Me.txtCompany.Font = New System.Drawing.Font("Segoe UI", 11.0!)
        Me.txtCompany.Location = New System.Drawing.Point(40, 150)
        Me.txtCompany.MaxLength = 100
        Me.txtCompany.Name = "txtCompany"
        Me.txtCompany.Size = New System.Drawing.Size(540, 27)
        Me.txtCompany.TabIndex = 2
        '
        'lblPhone
        '
        Me.lblPhone.AutoSize = True
        Me.lblPhone.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.lblPhone.Location = New System.Drawing.Point(40, 190)
        Me.lblPhone.Name = "lblPhone"
        Me.lblPhone.Size = New System.Drawing.Size(80, 19)
        Me.lblPhone.TabIndex = 3
        Me.lblPhone.Text = "رقم الهاتف *"
        '
        'txtPhone
        '
        Me.txtPhone.Font = New System.Drawing.Font("Segoe UI", 11.0!)
        Me.txtPhone.Location = New System.Drawing.Point(40, 214)
        Me.txtPhone.MaxLength = 25
        Me.txtPhone.Name = "txtPhone"
        Me.txtPhone.Size = New System.Drawing.Size(260, 27)
        Me.txtPhone.TabIndex = 4
        '
        'lblEmail
        '
        Me.lblEmail.AutoSize = True
        Me.lblEmail.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.lblEmail.Location = New System.Drawing.Point(320, 190)
        Me.lblEmail.Name = "lblEmail"
        Me.lblEmail.Size = New System.Drawing.Size(105, 19)
        Me.lblEmail.TabIndex = 5
        Me.lblEmail.Text = "البريد الإلكتروني"
        '
        'txtEmail
        '
        Me.txtEmail.Font = New System.Drawing.Font("Segoe UI", 11.0!)
        Me.txtEmail.Location = New System.Drawing.Point(320, 214)
        Me.txtEmail.MaxLength = 120
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(260, 27)
        Me.txtEmail.TabIndex = 6
        '
        'lblNote
        '
        Me.lblNote.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.lblNote.ForeColor = System.Drawing.Color.FromArgb(110, 120, 135)
        Me.lblNote.Location = New System.Drawing.Point(40, 250)
        Me.lblNote.Name = "lblNote"
        Me.lblNote.Size = New System.Drawing.Size(540, 40)
        Me.lblNote.TabIndex = 7
        Me.lblNote.Text = "تُنشأ لمنشأتك قاعدة بيانات مستقلّة باسمها على الخادم. بياناتك تبقى محفوظة عند الاشتراك لاحقاً."
        '
        'btnStart
        '
        Me.btnStart.BackColor = System.Drawing.Color.FromArgb(16, 140, 90)
        Me.btnStart.FlatAppearance.BorderSize = 0
        Me.btnStart.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnStart.Font = New System.Drawing.Font("Segoe UI", 11.5!, System.Drawing.FontStyle.Bold)
        Me.btnStart.ForeColor = System.Drawing.Color.White
        Me.btnStart.Location = New System.Drawing.Point(40, 300)
        Me.btnStart.Name = "btnStart"
        Me.btnStart.Size = New System.Drawing.Size(260, 46)
        Me.btnStart.TabIndex = 8
        Me.btnStart.Text = "ابدأ التجربة المجانية"
        Me.btnStart.UseVisualStyleBackColor = False
        '
        'lnkActivate
        '
        Me.lnkActivate.AutoSize = True
        Me.lnkActivate.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.lnkActivate.LinkColor = System.Drawing.Color.FromArgb(28, 90, 180)
        Me.lnkActivate.Location = New System.Drawing.Point(320, 314)
        Me.lnkActivate.Name = "lnkActivate"
        Me.lnkActivate.Size = New System.Drawing.Size(130, 19)
        Me.lnkActivate.TabIndex = 9
        Me.lnkActivate.TabStop = True
        Me.lnkActivate.Text = "لديّ كود تفعيل جاهز"
        '
        'lblStatus
        '
        Me.lblStatus.Font = New System.Drawing.Font("Segoe UI", 9.5!)
        Me.lblStatus.ForeColor = System.Drawing.Color.FromArgb(190, 50, 50)
        Me.lblStatus.Location = New System.Drawing.Point(40, 356)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(540, 40)
        Me.lblStatus.TabIndex = 10
        '
        'btnExit
        '
        Me.btnExit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnExit.Font = New System.Drawing.Font("Segoe UI", 9.5!)
        Me.btnExit.ForeColor = System.Drawing.Color.FromArgb(110, 120, 135)
        Me.btnExit.Location = New System.Drawing.Point(500, 404)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(80, 30)
        Me.btnExit.TabIndex = 11
        Me.btnExit.Text = "خروج"
        Me.btnExit.UseVisualStyleBackColor = True
        '
        'Frm_Welcome
        '
        Me.AcceptButton = Me.btnStart
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(620, 448)
        Me.Controls.Add(Me.btnExit)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.lnkActivate)
        Me.Controls.Add(Me.btnStart)
        Me.Controls.Add(Me.lblNote)
        Me.Controls.Add(Me.txtEmail)
        Me.Controls.Add(Me.lblEmail)
        Me.Controls.Add(Me.txtPhone)
        Me.Controls.Add(Me.lblPhone)
        Me.Controls.Add(Me.txtCompany)
        Me.Controls.Add(Me.lblCompany)
        Me.Controls.Add(Me.pnlHeader)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm_Welcome"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.RightToLeftLayout = True
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "بدء الاستخدام"
        Me.pnlHeader.ResumeLayout(False)
        Me.pnlHeader.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents pnlHeader As System.Windows.Forms.Panel
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents lblSubTitle As System.Windows.Forms.Label
    Friend WithEvents lblCompany As System.Windows.Forms.Label
    Friend WithEvents txtCompany As System.Windows.Forms.TextBox
    Friend WithEvents lblPhone As System.Windows.Forms.Label
    Friend WithEvents txtPhone As System.Windows.Forms.TextBox
    Friend WithEvents lblEmail As System.Windows.Forms.Label
    Friend WithEvents txtEmail As System.Windows.Forms.TextBox
    Friend WithEvents lblNote As System.Windows.Forms.Label
    Friend WithEvents btnStart As System.Windows.Forms.Button
    Friend WithEvents lnkActivate As System.Windows.Forms.LinkLabel
    Friend WithEvents lblStatus As System.Windows.Forms.Label
    Friend WithEvents btnExit As System.Windows.Forms.Button
End Class
End Namespace
