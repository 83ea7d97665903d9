<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_Reports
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
        Me.CRV_Print = New CrystalDecisions.Windows.Forms.CrystalReportViewer()
        Me.SuspendLayout()
        '
        'lbl_Error
        '
        Me.lbl_Error.Location = New System.Drawing.Point(0, 458)
        Me.lbl_Error.Size = New System.Drawing.Size(660, 33)
        '
        'CRV_Print
        '
        Me.CRV_Print.ActiveViewIndex = -1
        Me.CRV_Print.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.CRV_Print.Cursor = System.Windows.Forms.Cursors.Default
        Me.CRV_Print.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CRV_Print.Location = New System.Drawing.Point(0, 0)
        Me.CRV_Print.Name = "CRV_Print"
        Me.CRV_Print.Size = New System.Drawing.Size(660, 458)
        Me.CRV_Print.TabIndex = 1
        Me.CRV_Print.ToolPanelView = CrystalDecisions.Windows.Forms.ToolPanelViewType.None
        '
        'Frm_Reports
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(660, 491)
        Me.Controls.Add(Me.CRV_Print)
        Me.Name = "Frm_Reports"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Controls.SetChildIndex(Me.lbl_Error, 0)
        Me.Controls.SetChildIndex(Me.CRV_Print, 0)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CRV_Print As CrystalDecisions.Windows.Forms.CrystalReportViewer
End Class
