Namespace Licensing.UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_ActivateOffline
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
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.lblHint = New System.Windows.Forms.Label()
        Me.lblFingerprintCaption = New System.Windows.Forms.Label()
        Me.txtFingerprint = New System.Windows.Forms.TextBox()
        Me.btnCopy = New System.Windows.Forms.Button()
        Me.btnWhatsApp = New System.Windows.Forms.Button()
        Me.lblTokenCaption = New System.Windows.Forms.Label()
        Me.txtToken = New System.Windows.Forms.TextBox()
        Me.btnPaste = New System.Windows.Forms.Button()
        Me.btnActivate = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.Font = New System.Drawing.Font("Segoe UI", 14.0!, System.Drawing.FontStyle.Bold)
        Me.lblTitle.ForeColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.lblTitle.Location = New System.Drawing.Point(24, 20)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(180, 25)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "التفعيل بكود من الدعم"
        '
        'lblHint
        '
        Me.lblHint.Font = New System.Drawing.Font("Segoe UI", 9.5!)
        Me.lblHint.ForeColor = System.Drawing.Color.FromArgb(CType(CType(110, Byte), Integer), CType(CType(120, Byte), Integer), CType(CType(135, Byte), Integer))
        Me.lblHint.Location = New System.Drawing.Point(26, 52)
        Me.lblHint.Name = "lblHint"
        Me.lblHint.Size = New System.Drawing.Size(560, 36)
        Me.lblHint.TabIndex = 1
        Me.lblHint.Text = "أرسل بصمة هذا الجهاز إلى الدعم، وسيرسل لك كود التفعيل. الصقه في الحقل الثاني."
        '
        'lblFingerprintCaption
        '
        Me.lblFingerprintCaption.AutoSize = True
        Me.lblFingerprintCaption.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblFingerprintCaption.Location = New System.Drawing.Point(26, 98)
        Me.lblFingerprintCaption.Name = "lblFingerprintCaption"
        Me.lblFingerprintCaption.Size = New System.Drawing.Size(110, 19)
        Me.lblFingerprintCaption.TabIndex = 2
        Me.lblFingerprintCaption.Text = "1 — بصمة هذا الجهاز"
        '
        'txtFingerprint
        '
        Me.txtFingerprint.BackColor = System.Drawing.Color.FromArgb(CType(CType(244, Byte), Integer), CType(CType(246, Byte), Integer), CType(CType(249, Byte), Integer))
        Me.txtFingerprint.Font = New System.Drawing.Font("Consolas", 12.0!)
        Me.txtFingerprint.Location = New System.Drawing.Point(26, 122)
        Me.txtFingerprint.Name = "txtFingerprint"
        Me.txtFingerprint.ReadOnly = True
        Me.txtFingerprint.Size = New System.Drawing.Size(360, 29)
        Me.txtFingerprint.TabIndex = 3
        Me.txtFingerprint.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnCopy
        '
        Me.btnCopy.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCopy.Font = New System.Drawing.Font("Segoe UI", 9.5!)
        Me.btnCopy.Location = New System.Drawing.Point(396, 121)
        Me.btnCopy.Name = "btnCopy"
        Me.btnCopy.Size = New System.Drawing.Size(80, 31)
        Me.btnCopy.TabIndex = 4
        Me.btnCopy.Text = "نسخ"
        Me.btnCopy.UseVisualStyleBackColor = True
        '
        'btnWhatsApp
        '
        Me.btnWhatsApp.BackColor = System.Drawing.Color.FromArgb(CType(CType(37, Byte), Integer), CType(CType(211, Byte), Integer), CType(CType(102, Byte), Integer))
        Me.btnWhatsApp.FlatAppearance.BorderSize = 0
        Me.btnWhatsApp.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnWhatsApp.Font = New System.Drawing.Font("Segoe UI", 9.5!, System.Drawing.FontStyle.Bold)
        Me.btnWhatsApp.ForeColor = System.Drawing.Color.White
        Me.btnWhatsApp.Location = New System.Drawing.Point(486, 121)
        Me.btnWhatsApp.Name = "btnWhatsApp"
        Me.btnWhatsApp.Size = New System.Drawing.Size(100, 31)
        Me.btnWhatsApp.TabIndex = 5
        Me.btnWhatsApp.Text = "إرسال واتساب"
        Me.btnWhatsApp.UseVisualStyleBackColor = False
        '
        'lblTokenCaption
        '
        Me.lblTokenCaption.AutoSize = True
        Me.lblTokenCaption.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblTokenCaption.Location = New System.Drawing.Point(26, 172)
        Me.lblTokenCaption.Name = "lblTokenCaption"
        Me.lblTokenCaption.Size = New System.Drawing.Size(100, 19)
        Me.lblTokenCaption.TabIndex = 6
        Me.lblTokenCaption.Text = "2 — كود التفعيل"
        '
        'txtToken
        '
        Me.txtToken.Font = New System.Drawing.Font("Consolas", 9.5!)
        Me.txtToken.Location = New System.Drawing.Point(26, 196)
        Me.txtToken.Multiline = True
        Me.txtToken.Name = "txtToken"
        Me.txtToken.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtToken.Size = New System.Drawing.Size(470, 110)
        Me.txtToken.TabIndex = 7
        '
        'btnPaste
        '
        Me.btnPaste.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPaste.Font = New System.Drawing.Font("Segoe UI", 9.5!)
        Me.btnPaste.Location = New System.Drawing.Point(506, 196)
        Me.btnPaste.Name = "btnPaste"
        Me.btnPaste.Size = New System.Drawing.Size(80, 31)
        Me.btnPaste.TabIndex = 8
        Me.btnPaste.Text = "لصق"
        Me.btnPaste.UseVisualStyleBackColor = True
        '
        'lblStatus
        '
        Me.lblStatus.Font = New System.Drawing.Font("Segoe UI", 9.5!)
        Me.lblStatus.ForeColor = System.Drawing.Color.FromArgb(CType(CType(190, Byte), Integer), CType(CType(50, Byte), Integer), CType(CType(50, Byte), Integer))
        Me.lblStatus.Location = New System.Drawing.Point(26, 316)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(560, 40)
        Me.lblStatus.TabIndex = 9
        '
        'btnActivate
        '
        Me.btnActivate.BackColor = System.Drawing.Color.FromArgb(CType(CType(16, Byte), Integer), CType(CType(140, Byte), Integer), CType(CType(90, Byte), Integer))
        Me.btnActivate.FlatAppearance.BorderSize = 0
        Me.btnActivate.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnActivate.Font = New System.Drawing.Font("Segoe UI", 11.0!, System.Drawing.FontStyle.Bold)
        Me.btnActivate.ForeColor = System.Drawing.Color.White
        Me.btnActivate.Location = New System.Drawing.Point(26, 364)
        Me.btnActivate.Name = "btnActivate"
        Me.btnActivate.Size = New System.Drawing.Size(180, 42)
        Me.btnActivate.TabIndex = 10
        Me.btnActivate.Text = "تفعيل"
        Me.btnActivate.UseVisualStyleBackColor = False
        '
        'btnCancel
        '
        Me.btnCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCancel.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.btnCancel.Location = New System.Drawing.Point(216, 364)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(110, 42)
        Me.btnCancel.TabIndex = 11
        Me.btnCancel.Text = "إلغاء"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'Frm_ActivateOffline
        '
        Me.AcceptButton = Me.btnActivate
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(614, 428)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnActivate)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.btnPaste)
        Me.Controls.Add(Me.txtToken)
        Me.Controls.Add(Me.lblTokenCaption)
        Me.Controls.Add(Me.btnWhatsApp)
        Me.Controls.Add(Me.btnCopy)
        Me.Controls.Add(Me.txtFingerprint)
        Me.Controls.Add(Me.lblFingerprintCaption)
        Me.Controls.Add(Me.lblHint)
        Me.Controls.Add(Me.lblTitle)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm_ActivateOffline"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.RightToLeftLayout = True
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "تفعيل النسخة"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblTitle As Label
    Friend WithEvents lblHint As Label
    Friend WithEvents lblFingerprintCaption As Label
    Friend WithEvents txtFingerprint As TextBox
    Friend WithEvents btnCopy As Button
    Friend WithEvents btnWhatsApp As Button
    Friend WithEvents lblTokenCaption As Label
    Friend WithEvents txtToken As TextBox
    Friend WithEvents btnPaste As Button
    Friend WithEvents lblStatus As Label
    Friend WithEvents btnActivate As Button
    Friend WithEvents btnCancel As Button
End Class
End Namespace
