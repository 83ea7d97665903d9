<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_HoldInvoice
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Frm_HoldInvoice))
        Me.Pnl_Hold = New System.Windows.Forms.FlowLayoutPanel()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lbl_Phone = New System.Windows.Forms.Label()
        Me.lbl_adress = New System.Windows.Forms.Label()
        Me.Cmb_Customers = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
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
        Me.GroupBox1.Controls.Add(Me.lbl_Phone)
        Me.GroupBox1.Controls.Add(Me.lbl_adress)
        Me.GroupBox1.Controls.Add(Me.Cmb_Customers)
        Me.GroupBox1.Controls.Add(Me.Label11)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'lbl_Phone
        '
        resources.ApplyResources(Me.lbl_Phone, "lbl_Phone")
        Me.lbl_Phone.BackColor = System.Drawing.Color.Black
        Me.lbl_Phone.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl_Phone.ForeColor = System.Drawing.Color.Lime
        Me.lbl_Phone.Name = "lbl_Phone"
        '
        'lbl_adress
        '
        resources.ApplyResources(Me.lbl_adress, "lbl_adress")
        Me.lbl_adress.BackColor = System.Drawing.Color.Black
        Me.lbl_adress.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl_adress.ForeColor = System.Drawing.Color.Lime
        Me.lbl_adress.Name = "lbl_adress"
        '
        'Cmb_Customers
        '
        resources.ApplyResources(Me.Cmb_Customers, "Cmb_Customers")
        Me.Cmb_Customers.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.Cmb_Customers.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.Cmb_Customers.ForeColor = System.Drawing.Color.FromArgb(CType(CType(150, Byte), Integer), CType(CType(25, Byte), Integer), CType(CType(72, Byte), Integer))
        Me.Cmb_Customers.FormattingEnabled = True
        Me.Cmb_Customers.Name = "Cmb_Customers"
        '
        'Label11
        '
        resources.ApplyResources(Me.Label11, "Label11")
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Label11.ForeColor = System.Drawing.SystemColors.WindowText
        Me.Label11.Name = "Label11"
        '
        'Button1
        '
        Me.Button1.AutoEllipsis = True
        Me.Button1.BackColor = System.Drawing.Color.Transparent
        resources.ApplyResources(Me.Button1, "Button1")
        Me.Button1.FlatAppearance.BorderColor = System.Drawing.Color.DimGray
        Me.Button1.FlatAppearance.BorderSize = 0
        Me.Button1.ForeColor = System.Drawing.Color.White
        Me.Button1.Name = "Button1"
        Me.Button1.UseVisualStyleBackColor = False
        '
        'Frm_HoldInvoice
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ControlBox = False
        Me.Controls.Add(Me.Pnl_Hold)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MinimizeBox = False
        Me.Name = "Frm_HoldInvoice"
        Me.Controls.SetChildIndex(Me.lbl_Error, 0)
        Me.Controls.SetChildIndex(Me.GroupBox1, 0)
        Me.Controls.SetChildIndex(Me.Pnl_Hold, 0)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Pnl_Hold As FlowLayoutPanel
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents Cmb_Customers As ComboBox
    Friend WithEvents Label11 As Label
    Friend WithEvents lbl_Phone As Label
    Friend WithEvents lbl_adress As Label
    Friend WithEvents Button1 As Button
End Class
