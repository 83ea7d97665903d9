<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_MyApprovals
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
        Me.pnlHeader = New System.Windows.Forms.Panel()
        Me.lblCount = New System.Windows.Forms.Label()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.btnRefresh = New System.Windows.Forms.Button()
        Me.pnlBody = New System.Windows.Forms.Panel()
        Me.gv_data = New System.Windows.Forms.DataGridView()
        Me.pnlFooter = New System.Windows.Forms.Panel()
        Me.btnApprove = New System.Windows.Forms.Button()
        Me.btnReject = New System.Windows.Forms.Button()
        Me.btnView = New System.Windows.Forms.Button()
        Me.btnClose = New System.Windows.Forms.Button()
        Me.pnlHeader.SuspendLayout()
        Me.pnlBody.SuspendLayout()
        CType(Me.gv_data, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlFooter.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlHeader
        '
        Me.pnlHeader.Controls.Add(Me.btnRefresh)
        Me.pnlHeader.Controls.Add(Me.lblCount)
        Me.pnlHeader.Controls.Add(Me.lblTitle)
        Me.pnlHeader.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlHeader.Location = New System.Drawing.Point(0, 0)
        Me.pnlHeader.Name = "pnlHeader"
        Me.pnlHeader.Size = New System.Drawing.Size(1080, 76)
        Me.pnlHeader.TabIndex = 0
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.Location = New System.Drawing.Point(24, 16)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(160, 30)
        Me.lblTitle.TabIndex = 0
        Me.lblTitle.Text = "موافقاتي المعلّقة"
        '
        'lblCount
        '
        Me.lblCount.AutoSize = True
        Me.lblCount.Location = New System.Drawing.Point(26, 48)
        Me.lblCount.Name = "lblCount"
        Me.lblCount.Size = New System.Drawing.Size(120, 18)
        Me.lblCount.TabIndex = 1
        '
        'btnRefresh
        '
        Me.btnRefresh.Location = New System.Drawing.Point(950, 22)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(110, 36)
        Me.btnRefresh.TabIndex = 2
        Me.btnRefresh.Text = "تحديث"
        '
        'pnlBody
        '
        Me.pnlBody.Controls.Add(Me.gv_data)
        Me.pnlBody.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlBody.Location = New System.Drawing.Point(0, 76)
        Me.pnlBody.Name = "pnlBody"
        Me.pnlBody.Padding = New System.Windows.Forms.Padding(16, 12, 16, 12)
        Me.pnlBody.Size = New System.Drawing.Size(1080, 508)
        Me.pnlBody.TabIndex = 1
        '
        'gv_data
        '
        Me.gv_data.AllowUserToAddRows = False
        Me.gv_data.AllowUserToDeleteRows = False
        Me.gv_data.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gv_data.Location = New System.Drawing.Point(16, 12)
        Me.gv_data.MultiSelect = False
        Me.gv_data.Name = "gv_data"
        Me.gv_data.ReadOnly = True
        Me.gv_data.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.gv_data.Size = New System.Drawing.Size(1048, 484)
        Me.gv_data.TabIndex = 0
        '
        'pnlFooter
        '
        Me.pnlFooter.Controls.Add(Me.btnClose)
        Me.pnlFooter.Controls.Add(Me.btnView)
        Me.pnlFooter.Controls.Add(Me.btnReject)
        Me.pnlFooter.Controls.Add(Me.btnApprove)
        Me.pnlFooter.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlFooter.Location = New System.Drawing.Point(0, 584)
        Me.pnlFooter.Name = "pnlFooter"
        Me.pnlFooter.Size = New System.Drawing.Size(1080, 76)
        Me.pnlFooter.TabIndex = 2
        '
        'btnApprove
        '
        Me.btnApprove.Location = New System.Drawing.Point(24, 18)
        Me.btnApprove.Name = "btnApprove"
        Me.btnApprove.Size = New System.Drawing.Size(150, 42)
        Me.btnApprove.TabIndex = 0
        Me.btnApprove.Text = "موافقة"
        '
        'btnReject
        '
        Me.btnReject.Location = New System.Drawing.Point(184, 18)
        Me.btnReject.Name = "btnReject"
        Me.btnReject.Size = New System.Drawing.Size(150, 42)
        Me.btnReject.TabIndex = 1
        Me.btnReject.Text = "رفض"
        '
        'btnView
        '
        Me.btnView.Location = New System.Drawing.Point(344, 18)
        Me.btnView.Name = "btnView"
        Me.btnView.Size = New System.Drawing.Size(150, 42)
        Me.btnView.TabIndex = 2
        Me.btnView.Text = "عرض المستند"
        '
        'btnClose
        '
        Me.btnClose.Location = New System.Drawing.Point(960, 18)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(100, 42)
        Me.btnClose.TabIndex = 3
        Me.btnClose.Text = "إغلاق"
        '
        'Frm_MyApprovals
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1080, 660)
        Me.Controls.Add(Me.pnlBody)
        Me.Controls.Add(Me.pnlFooter)
        Me.Controls.Add(Me.pnlHeader)
        Me.MinimumSize = New System.Drawing.Size(900, 560)
        Me.Name = "Frm_MyApprovals"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "موافقاتي المعلّقة"
        Me.pnlHeader.ResumeLayout(False)
        Me.pnlHeader.PerformLayout()
        Me.pnlBody.ResumeLayout(False)
        CType(Me.gv_data, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlFooter.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents pnlHeader As Panel
    Friend WithEvents lblTitle As Label
    Friend WithEvents lblCount As Label
    Friend WithEvents btnRefresh As Button
    Friend WithEvents pnlBody As Panel
    Friend WithEvents gv_data As DataGridView
    Friend WithEvents pnlFooter As Panel
    Friend WithEvents btnApprove As Button
    Friend WithEvents btnReject As Button
    Friend WithEvents btnView As Button
    Friend WithEvents btnClose As Button
End Class
