<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_HoldInvoiceRestaurants
    Inherits Frm_Design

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_HoldInvoiceRestaurants))
        Me.Pnl_Hold = New System.Windows.Forms.FlowLayoutPanel()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.CB_Concat = New System.Windows.Forms.CheckBox()
        Me.CB_Split = New System.Windows.Forms.CheckBox()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'lbl_Error
        '
        resources.ApplyResources(Me.lbl_Error, "lbl_Error")
        '
        'Pnl_Hold
        '
        resources.ApplyResources(Me.Pnl_Hold, "Pnl_Hold")
        Me.Pnl_Hold.BackColor = System.Drawing.Color.Indigo
        Me.Pnl_Hold.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Pnl_Hold.Name = "Pnl_Hold"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Button1)
        Me.GroupBox1.Controls.Add(Me.CB_Concat)
        Me.GroupBox1.Controls.Add(Me.CB_Split)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'Button1
        '
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.AutoEllipsis = True
        Me.Button1.BackColor = System.Drawing.Color.Transparent
        Me.Button1.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.Button1.FlatAppearance.BorderSize = 0
        Me.Button1.ForeColor = System.Drawing.Color.White
        Me.Button1.Name = "Button1"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'CB_Concat
        '
        resources.ApplyResources(Me.CB_Concat, "CB_Concat")
        Me.CB_Concat.Name = "CB_Concat"
        Me.CB_Concat.UseVisualStyleBackColor = True
        '
        'CB_Split
        '
        resources.ApplyResources(Me.CB_Split, "CB_Split")
        Me.CB_Split.Name = "CB_Split"
        Me.CB_Split.UseVisualStyleBackColor = True
        '
        'Frm_HoldInvoiceRestaurants
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ControlBox = False
        Me.Controls.Add(Me.Pnl_Hold)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MinimizeBox = False
        Me.Name = "Frm_HoldInvoiceRestaurants"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Controls.SetChildIndex(Me.GroupBox1, 0)
        Me.Controls.SetChildIndex(Me.lbl_Error, 0)
        Me.Controls.SetChildIndex(Me.Pnl_Hold, 0)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Pnl_Hold As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents CB_Split As CheckBox
    Friend WithEvents CB_Concat As CheckBox
    Friend WithEvents Button1 As Button
End Class
