Namespace Licensing.UI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_Subscription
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
        Me.components = New System.ComponentModel.Container()
        Me.pnlHeader = New System.Windows.Forms.Panel()
        Me.lblStatusBadge = New System.Windows.Forms.Label()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.lblReason = New System.Windows.Forms.Label()
        Me.pnlPlans = New System.Windows.Forms.FlowLayoutPanel()
        Me.pnlFooter = New System.Windows.Forms.Panel()
        Me.btnSubscribe = New System.Windows.Forms.Button()
        Me.btnCheckPayment = New System.Windows.Forms.Button()
        Me.lnkOffline = New System.Windows.Forms.LinkLabel()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.tmrPoll = New System.Windows.Forms.Timer(Me.components)
        Me.pnlHeader.SuspendLayout()
        Me.pnlFooter.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlHeader
        '
        Me.pnlHeader.BackColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(64, Byte), Integer))
        Me.pnlHeader.Controls.Add(Me.lblReason)
        Me.pnlHeader.Controls.Add(Me.lblStatusBadge)
        Me.pnlHeader.Controls.Add(Me.lblTitle)
        Me.pnlHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHeader.Location = New System.Drawing.Point(0, 0)
        Me.pnlHeader.Name = "pnlHeader"
        Me.pnlHeader.Size = New System.Drawing.Size(940, 118)
        Me.pnlHeader.TabIndex = 0
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.Font = New System.Drawing.Font("Segoe UI", 17.0!, System.Drawing.FontStyle.Bold)
        Me.lblTitle.ForeColor = System.Drawing.Color.White
        Me.lblTitle.Location = New System.Drawing.Point(28, 16)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(150, 31)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "خطط الاشتراك"
        '
        'lblStatusBadge
        '
        Me.lblStatusBadge.AutoSize = True
        Me.lblStatusBadge.BackColor = System.Drawing.Color.FromArgb(CType(CType(46, Byte), Integer), CType(CType(62, Byte), Integer), CType(CType(92, Byte), Integer))
        Me.lblStatusBadge.Font = New System.Drawing.Font("Segoe UI", 10.0!, System.Drawing.FontStyle.Bold)
        Me.lblStatusBadge.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(200, Byte), Integer), CType(CType(80, Byte), Integer))
        Me.lblStatusBadge.Location = New System.Drawing.Point(30, 54)
        Me.lblStatusBadge.Name = "lblStatusBadge"
        Me.lblStatusBadge.Padding = New System.Windows.Forms.Padding(10, 5, 10, 5)
        Me.lblStatusBadge.Size = New System.Drawing.Size(120, 29)
        Me.lblStatusBadge.TabIndex = 1
        Me.lblStatusBadge.Text = "الحالة"
        '
        'lblReason
        '
        Me.lblReason.Font = New System.Drawing.Font("Segoe UI", 9.5!)
        Me.lblReason.ForeColor = System.Drawing.Color.FromArgb(CType(CType(170, Byte), Integer), CType(CType(190, Byte), Integer), CType(CType(220, Byte), Integer))
        Me.lblReason.Location = New System.Drawing.Point(30, 88)
        Me.lblReason.Name = "lblReason"
        Me.lblReason.Size = New System.Drawing.Size(880, 22)
        Me.lblReason.TabIndex = 2
        '
        'pnlPlans
        '
        Me.pnlPlans.AutoScroll = True
        Me.pnlPlans.BackColor = System.Drawing.Color.FromArgb(CType(CType(246, Byte), Integer), CType(CType(248, Byte), Integer), CType(CType(251, Byte), Integer))
        Me.pnlPlans.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlPlans.Location = New System.Drawing.Point(0, 118)
        Me.pnlPlans.Name = "pnlPlans"
        Me.pnlPlans.Padding = New System.Windows.Forms.Padding(22)
        Me.pnlPlans.Size = New System.Drawing.Size(940, 372)
        Me.pnlPlans.TabIndex = 1
        '
        'pnlFooter
        '
        Me.pnlFooter.BackColor = System.Drawing.Color.White
        Me.pnlFooter.Controls.Add(Me.lblMessage)
        Me.pnlFooter.Controls.Add(Me.btnClose)
        Me.pnlFooter.Controls.Add(Me.lnkOffline)
        Me.pnlFooter.Controls.Add(Me.btnCheckPayment)
        Me.pnlFooter.Controls.Add(Me.btnSubscribe)
        Me.pnlFooter.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlFooter.Location = New System.Drawing.Point(0, 490)
        Me.pnlFooter.Name = "pnlFooter"
        Me.pnlFooter.Size = New System.Drawing.Size(940, 96)
        Me.pnlFooter.TabIndex = 2
        '
        'btnSubscribe
        '
        Me.btnSubscribe.BackColor = System.Drawing.Color.FromArgb(CType(CType(16, Byte), Integer), CType(CType(140, Byte), Integer), CType(CType(90, Byte), Integer))
        Me.btnSubscribe.Enabled = False
        Me.btnSubscribe.FlatAppearance.BorderSize = 0
        Me.btnSubscribe.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSubscribe.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold)
        Me.btnSubscribe.ForeColor = System.Drawing.Color.White
        Me.btnSubscribe.Location = New System.Drawing.Point(24, 20)
        Me.btnSubscribe.Name = "btnSubscribe"
        Me.btnSubscribe.Size = New System.Drawing.Size(230, 50)
        Me.btnSubscribe.TabIndex = 0
        Me.btnSubscribe.Text = "اشترك وادفع الآن"
        Me.btnSubscribe.UseVisualStyleBackColor = False
        '
        'btnCheckPayment
        '
        Me.btnCheckPayment.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCheckPayment.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.btnCheckPayment.Location = New System.Drawing.Point(266, 20)
        Me.btnCheckPayment.Name = "btnCheckPayment"
        Me.btnCheckPayment.Size = New System.Drawing.Size(170, 50)
        Me.btnCheckPayment.TabIndex = 1
        Me.btnCheckPayment.Text = "تحقّق من حالة الدفع"
        Me.btnCheckPayment.UseVisualStyleBackColor = True
        '
        'lnkOffline
        '
        Me.lnkOffline.AutoSize = True
        Me.lnkOffline.Font = New System.Drawing.Font("Segoe UI", 9.5!)
        Me.lnkOffline.LinkColor = System.Drawing.Color.FromArgb(CType(CType(28, Byte), Integer), CType(CType(90, Byte), Integer), CType(CType(180, Byte), Integer))
        Me.lnkOffline.Location = New System.Drawing.Point(452, 36)
        Me.lnkOffline.Name = "lnkOffline"
        Me.lnkOffline.Size = New System.Drawing.Size(140, 17)
        Me.lnkOffline.TabIndex = 2
        Me.lnkOffline.TabStop = True
        Me.lnkOffline.Text = "التفعيل بكود من الدعم"
        '
        'btnClose
        '
        Me.btnClose.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnClose.Font = New System.Drawing.Font("Segoe UI", 10.0!)
        Me.btnClose.Location = New System.Drawing.Point(820, 20)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(96, 50)
        Me.btnClose.TabIndex = 3
        Me.btnClose.Text = "إغلاق"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'lblMessage
        '
        Me.lblMessage.Font = New System.Drawing.Font("Segoe UI", 9.5!)
        Me.lblMessage.ForeColor = System.Drawing.Color.FromArgb(CType(CType(70, Byte), Integer), CType(CType(90, Byte), Integer), CType(CType(120, Byte), Integer))
        Me.lblMessage.Location = New System.Drawing.Point(600, 26)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(210, 44)
        Me.lblMessage.TabIndex = 4
        '
        'tmrPoll
        '
        Me.tmrPoll.Interval = 4000
        '
        'Frm_Subscription
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(940, 586)
        Me.Controls.Add(Me.pnlPlans)
        Me.Controls.Add(Me.pnlFooter)
        Me.Controls.Add(Me.pnlHeader)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Frm_Subscription"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.RightToLeftLayout = True
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "الاشتراك والتفعيل"
        Me.pnlHeader.ResumeLayout(False)
        Me.pnlHeader.PerformLayout()
        Me.pnlFooter.ResumeLayout(False)
        Me.pnlFooter.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pnlHeader As Panel
    Friend WithEvents lblTitle As Label
    Friend WithEvents lblStatusBadge As Label
    Friend WithEvents lblReason As Label
    Friend WithEvents pnlPlans As FlowLayoutPanel
    Friend WithEvents pnlFooter As Panel
    Friend WithEvents btnSubscribe As Button
    Friend WithEvents btnCheckPayment As Button
    Friend WithEvents lnkOffline As LinkLabel
    Friend WithEvents btnClose As Button
    Friend WithEvents lblMessage As Label
    Friend WithEvents tmrPoll As Timer
End Class
End Namespace
