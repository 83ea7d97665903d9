<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_StandardOperations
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_StandardOperations))
        Me.Pnl_Operations = New System.Windows.Forms.FlowLayoutPanel()
        Me.Btn_StartTime = New System.Windows.Forms.Button()
        Me.lblTime = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Pnl_Operations.SuspendLayout()
        Me.SuspendLayout()
        '
        'Pnl_Operations
        '
        Me.Pnl_Operations.BackColor = System.Drawing.Color.White
        Me.Pnl_Operations.Controls.Add(Me.Btn_StartTime)
        Me.Pnl_Operations.Controls.Add(Me.lblTime)
        resources.ApplyResources(Me.Pnl_Operations, "Pnl_Operations")
        Me.Pnl_Operations.Name = "Pnl_Operations"
        '
        'Btn_StartTime
        '
        Me.Btn_StartTime.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.Btn_StartTime, "Btn_StartTime")
        Me.Btn_StartTime.FlatAppearance.BorderSize = 0
        Me.Btn_StartTime.ForeColor = System.Drawing.Color.Black
        Me.Btn_StartTime.Name = "Btn_StartTime"
        Me.Btn_StartTime.Tag = ""
        Me.Btn_StartTime.UseVisualStyleBackColor = False
        '
        'lblTime
        '
        Me.lblTime.BackColor = System.Drawing.Color.Transparent
        Me.lblTime.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        resources.ApplyResources(Me.lblTime, "lblTime")
        Me.lblTime.ForeColor = System.Drawing.SystemColors.WindowText
        Me.lblTime.Name = "lblTime"
        '
        'Frm_StandardOperations
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Pnl_Operations)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "Frm_StandardOperations"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Pnl_Operations.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Pnl_Operations As Windows.Forms.FlowLayoutPanel
    Friend WithEvents Timer1 As Windows.Forms.Timer
    Friend WithEvents lblTime As Windows.Forms.Label
    Friend WithEvents Btn_StartTime As Windows.Forms.Button
End Class
